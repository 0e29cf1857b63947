' Runs four SQL Server stored procedures, each by the same sequence of steps. The method resolves
' the procedure name from Schema_internal with a CodiceOggetto35 code, opens a connection and
' checks in sysobjects that the procedure exists. It then binds the output and input parameters
' and executes the procedure. No method returns a value: the outcome is left in the shared class
' fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so a caller
' must read them right after the call and before another of these methods runs. The procedure's
' @Ritorno output decides success, and FunzioniComuni35.StringaDescrizioneErrore35 turns that code
' into the final text.
Imports System.Data.SqlClient

Partial Public Class SP35

    ' ***** Operazioni su SQL Server

    Friend Sub SPQueryRentadorTecnicoComponenteElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDTecnico As Guid, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDOperatoreNT As Byte())

        ' The name returned by Schema_internal is used twice: in the existence query and as the
        ' command text. Both steps therefore target the same object. The error flag and number are
        ' reset here, before any connection attempt, so values left by an earlier call do not leak
        ' into this one.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorTecnicoComponenteElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' StringaConnessione builds the connection string from the server and database names. Open
        ' is wrapped in its own Try so that a failure becomes the local ErroreConnessione flag
        ' instead of an exception reaching the caller.
        Dim iCnn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim iCommand As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            iCnn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message

        End Try

        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id yields NULL for a name that does not exist, and comparing id with NULL
            ' matches no row. The reader is therefore empty exactly when no procedure of that name
            ' is in the dbo schema of this database.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            iCommand = New SqlCommand(StringaSQL_internal, iCnn)
            Try
                TabellaSQL_internal = iCommand.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' A row means the procedure exists, so any text from a previous call is
                    ' cleared. No row means the call stops here with the resource message and
                    ' NumeroErrore_internal still 0.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader has to be closed before the same connection runs the stored
                    ' procedure. Without multiple active result sets a connection allows only one
                    ' open reader, and ExecuteNonQuery would throw.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    ' A new SqlCommand replaces the existence query. Its text is only the
                    ' procedure name, and CommandType.StoredProcedure makes SqlClient send it as a
                    ' procedure call with named parameters.
                    iCommand = New SqlCommand(NomeComando_internal, iCnn)
                    iCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' Parametri della StoredProcedure lato SQL Server
                    ' Ritorno (Output)
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' @Ritorno and @StringaErrore are declared as Output so their values can be
                    ' read back after execution. SqlClient binds stored procedure parameters by
                    ' name, so the order in which they are added does not decide which argument
                    ' they fill.
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' StringaErrore (Output)
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size, or SqlClient
                    ' rejects the command when it runs. The value 4000 is the largest NVarChar
                    ' length short of max, so a longer message from the procedure comes back cut
                    ' to 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Each input value is set through a lookup by name in Parameters. That lookup
                    ' reaches the same object just stored in ParametroSQL_internal.
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' @SIDTecnico
                    NomeParametroSQL_internal = "@SIDTecnico"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SIDTecnico

                    ' @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' @SIDTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    ' @SIDTipoGruppoSupporto2
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    ' @SIDGruppoSupporto
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    ' @SIDOperatoreNT
                    NomeParametroSQL_internal = "@SIDOperatoreNT"
                    ' The byte array is passed with the legacy Image type, which carries raw
                    ' binary data of any length.
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SIDOperatoreNT

                    Try
                        ' Any exception during execution is recorded with the fixed code 1001 and
                        ' the exception message. This includes network errors and errors raised
                        ' inside the procedure with a severity high enough to reach the client as
                        ' a SqlException. The output parameters are then not read, so 1001 stays
                        ' as the result with the flag set.
                        iCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        ' Legge il codice di ritorno della Stored Procedure 
                        Try
                            ' If the procedure leaves @Ritorno unassigned, its value is DBNull and
                            ' CType throws. The code then becomes -1, with the cast message as a
                            ' provisional text.
                            NumeroErrore_internal = CType(iCommand.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' This read comes after @Ritorno, so the procedure's own text
                            ' overwrites the cast message from the step above. If @StringaErrore
                            ' is DBNull as well, the text ends up empty.
                            StringaErrore_internal = CType(iCommand.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only the sign of the code decides the flag. For example, @Ritorno = 3
                        ' gives success, while 0 or any negative value gives failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' The codes -1 and -2 keep the text that came from @StringaErrore. Every
                        ' other code, success or failure, has its text replaced by the description
                        ' looked up for this procedure name and the code cast to CodiciErrore35.
                        ' So 3 becomes the description for code 3, while -2 keeps whatever the
                        ' procedure wrote.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If

                End If
            End If

            ' This Close is reached on each path where Open succeeded, after the existence reader
            ' has been closed or when it was never created.
            iCnn.Close()

        Else
            ' A failed Open only sets the flag here. NumeroErrore_internal stays 0 and
            ' StringaErrore_internal holds the exception text, so the number alone cannot tell a
            ' connection failure apart from other outcomes.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Calls the procedure mapped to SPQueryRentadorFlag1CreaOModifica with an identifier and a
    ''' description text. Apart from those inputs and the object code, its flow and its handling of
    ''' results match the other methods, so a change to the shared error handling has to be repeated
    ''' in each of them.
    ''' </summary>
    Friend Sub SPQueryRentadorFlag1CreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDQGFlag1 As Guid, ByVal DescrizioneQGFlag1 As String)

        ' The name is resolved again on each call rather than cached. A different mapping in
        ' Schema_internal therefore takes effect on the next call without any change to this
        ' method.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorFlag1CreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim iCnn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim iCommand As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            iCnn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message

        End Try

        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            ' The existence check also runs on every call, at the cost of one extra round trip to
            ' the server before each execution.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            iCommand = New SqlCommand(StringaSQL_internal, iCnn)
            Try
                TabellaSQL_internal = iCommand.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' On this path StringaErrore_internal holds the resource text instead of a
                        ' text from StringaDescrizioneErrore35, which marks the procedure as
                        ' missing rather than as having run.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    iCommand = New SqlCommand(NomeComando_internal, iCnn)
                    iCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' Parametri della StoredProcedure lato SQL Server
                    ' Ritorno (Output)
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' StringaErrore (Output)
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' @SIDQGFlag1
                    NomeParametroSQL_internal = "@SIDQGFlag1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SIDQGFlag1

                    ' @DescrizioneQGFlag1
                    NomeParametroSQL_internal = "@DescrizioneQGFlag1"
                    ' The description is sent as non-Unicode VarChar with no explicit Size.
                    ' SqlClient then infers the parameter length from the string passed in.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = DescrizioneQGFlag1

                    Try
                        iCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' Within these methods only the Catch around ExecuteNonQuery assigns 1001.
                        ' The value therefore marks a failed execution rather than a code read
                        ' from @Ritorno.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        ' Legge il codice di ritorno della Stored Procedure 
                        Try
                            NumeroErrore_internal = CType(iCommand.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(iCommand.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Worked trace: a procedure that sets @Ritorno = 1 ends with the flag
                        ' False, the number 1 and the description for code 1. A procedure that
                        ' sets -2 and writes a message ends with the flag True, the number -2 and
                        ' that message.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If

                End If
            End If

            iCnn.Close()

        Else
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Passes three identifiers, SIDQGFlag1, SIDOrganizzazione and SIDFlag1, to the procedure
    ''' mapped to SPQueryRentadorFlag1ComponenteCreaOModifica. The existence check, the output
    ''' parameters and the result decoding are the same as in the other methods.
    ''' </summary>
    Friend Sub SPQueryRentadorFlag1ComponenteCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDQGFlag1 As Guid, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag1 As Guid)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorFlag1ComponenteCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim iCnn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim iCommand As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            iCnn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message

        End Try

        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            ' The lookup is limited to the dbo schema. A procedure with this name under another
            ' schema is not found, and the call stops with the unavailable message.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            iCommand = New SqlCommand(StringaSQL_internal, iCnn)
            Try
                TabellaSQL_internal = iCommand.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    iCommand = New SqlCommand(NomeComando_internal, iCnn)
                    iCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' Parametri della StoredProcedure lato SQL Server
                    ' Ritorno (Output)
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' StringaErrore (Output)
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' @SIDQGFlag1
                    NomeParametroSQL_internal = "@SIDQGFlag1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The three identifiers are bound by parameter name, so reordering these
                    ' blocks would not change which value each procedure parameter receives. The
                    ' names, however, must match the ones the procedure declares.
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SIDQGFlag1

                    ' @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' @SIDFlag1
                    NomeParametroSQL_internal = "@SIDFlag1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SIDFlag1

                    Try
                        iCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        ' Legge il codice di ritorno della Stored Procedure 
                        Try
                            ' The cast runs after ExecuteNonQuery returns, when SqlClient has
                            ' copied the output values into the parameter objects. Reading them
                            ' any earlier would give back the initial 0 and the empty string.
                            NumeroErrore_internal = CType(iCommand.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(iCommand.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Zero counts as failure here, the same as a negative code. The procedure
                        ' has to return a positive number for the call to be reported as
                        ' successful.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' StringaDescrizioneErrore35 receives the procedure name as well as
                            ' the code, so the same number can map to different text for different
                            ' procedures. Casting an Integer to an enum accepts values that have
                            ' no named member.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If

                End If
            End If

            iCnn.Close()

        Else
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Calls the procedure mapped to SPQueryRentadorFlag1Elimina, passing only the rights switch
    ''' and SIDQGFlag1, the fewest inputs among the four methods.
    ''' </summary>
    Friend Sub SPQueryRentadorFlag1Elimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDQGFlag1 As Guid)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorFlag1Elimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim iCnn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim iCommand As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            ' Open is the only step guarded apart from the rest. When it fails, neither the
            ' existence query nor the procedure runs, and control goes straight to the final Else.
            iCnn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message

        End Try

        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            iCommand = New SqlCommand(StringaSQL_internal, iCnn)
            Try
                TabellaSQL_internal = iCommand.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' Because execution stops here, a database without this procedure never
                        ' receives the parameters below, and NumeroErrore_internal is never
                        ' translated through StringaDescrizioneErrore35.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    iCommand = New SqlCommand(NomeComando_internal, iCnn)
                    iCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' Parametri della StoredProcedure lato SQL Server
                    ' Ritorno (Output)
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' StringaErrore (Output)
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The Boolean reaches the procedure as bit 1 or 0. Any check based on it takes
                    ' place on the server side.
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' @SIDQGFlag1
                    NomeParametroSQL_internal = "@SIDQGFlag1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = iCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    iCommand.Parameters(NomeParametroSQL_internal).Value = SIDQGFlag1

                    Try
                        ' A failure raised as an exception reports 1001 with the exception text. A
                        ' refusal the procedure signals through @Ritorno reports its own code, and
                        ' that code's description text replaces what was written to @StringaErrore
                        ' unless the code is -1 or -2.
                        iCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        ' Legge il codice di ritorno della Stored Procedure 
                        Try
                            NumeroErrore_internal = CType(iCommand.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(iCommand.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' For example, if the @Ritorno cast failed, the code is -1, so the flag is
                        ' True and the text is whatever @StringaErrore held, or empty if that
                        ' value was DBNull too.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If

                End If
            End If

            ' With the pooling that SqlClient enables by default, Close returns the connection to
            ' the pool. The shared result fields keep their values for the caller to read.
            iCnn.Close()

        Else
            ErroreFunzione_internal = True
        End If

    End Sub

End Class
