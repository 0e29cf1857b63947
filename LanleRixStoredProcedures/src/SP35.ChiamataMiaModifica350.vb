' Updates a support call by running a stored procedure on SQL Server, after first checking that
' the procedure exists in the target database. The single method opens one connection, looks the
' procedure's name up in Sysobjects, then builds a command with two output parameters followed by
' one input parameter per argument, executes it and reads back a result code and message. Results
' are not returned. They are left in the class fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, so a caller reads those after the call
' returns. Each step runs only if every earlier step left the error flag False.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Dichiarazioni Private"

#End Region

#Region "Stored Procedure"

    Friend Sub SPChiamataMiaModifica350( _
            NomeServer As String, _
            NomeDataBase As String, _
            SwTestaDirittiEsecuzione As Boolean, _
            SIDOrganizzazione As Guid, _
            SIDTipoChiamata As Guid, _
            AnnoRiferimento As Int16, _
            NumeroChiamata As Integer, _
            TipoOggetto As TipoOggettoChiamata, _
            SIDOggetto As Guid, _
            SIDPostazioneContatto As Guid, _
            NomeContattoAlternativo As String, _
            TelefonoContattoAlternativo As String, _
            EMailContattoAlternativo As String, _
            IndirizzoContattoAlternativo As String, _
            NoteContattoAlternativo As String, _
            SIDTipoProblema1 As Guid, _
            SIDTipoProblema2 As Guid, _
            SIDTipoProblema3 As Guid, _
            TitoloProblema As String, _
            NoteProblema As String, _
            SIDFornitoreSupporto As Guid, _
            SIDContratto As Guid, _
            SIDCopertura As Guid, _
            SIDPriorità As Guid, _
            CodiceChiamataEsterna As String, _
            DataScadenzaAttività As Date, _
            PercentualeCompletamento As Byte, _
            SIDTipoGruppoSupporto1 As Guid, _
            SIDTipoGruppoSupporto2 As Guid, _
            SIDGruppoSupporto As Guid, _
            SIDFlag1 As Guid, _
            NoteFlag1 As String, _
            SIDFlag2 As Guid, _
            NoteFlag2 As String, _
            SIDFlag3 As Guid, _
            NoteFlag3 As String, _
            TestoWorkinfo As String, _
            SwPublic As Boolean _
        )

        ' The database object name comes from the schema table, keyed by
        ' CodiceOggetto35.SPChiamataMiaModifica. The same name is used for the existence query, as
        ' the command text and as the key for the error description at the end. The error fields
        ' are reset so that the outcome of an earlier call on this instance does not carry over.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection string is built from the server and database names alone, so every query
        ' below runs against that one database.
        Dim myConnection As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' If the connection cannot be opened, the exception message is stored, the flag is set and
        ' the method returns at once, leaving NumeroErrore_internal at 0.
        Try
            myConnection.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try

        Dim myCommand As SqlCommand

        ' The existence check returns the Sysobjects row whose id equals object_id of dbo.<name>.
        ' Zero rows means this database has no such procedure. The name is placed between square
        ' brackets inside the SQL text.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

        myCommand = New SqlCommand(StringaSQL_internal, myConnection)

        Try
            ' The reader is kept in the class field TabellaSQL_internal. While a reader is open,
            ' the connection cannot run another command, which is why it is closed before the
            ' stored procedure command is created.
            TabellaSQL_internal = myCommand.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' Any returned row counts as "procedure present". With no rows, the flag is set
                ' and the message comes from a resource string, so the call never reaches the
                ' procedure.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader here frees the connection for the stored procedure command
                ' below. Without this, the later ExecuteNonQuery would fail because a reader is
                ' still open on the same connection.
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then

            Try
                ' The myCommand variable is reused. With CommandType.StoredProcedure, the text is
                ' taken as a procedure name and the parameters are bound by name rather than by
                ' position.
                myCommand = New SqlCommand(NomeComando_internal, myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' @Ritorno is declared as an Output parameter, not as ReturnValue, so the
                ' procedure must declare an OUTPUT parameter with this name. Its value is read
                ' after execution to decide success or failure.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Variable-length output parameters need an explicit Size. 4000 is the largest
                ' NVarChar size short of max, so any longer message the procedure writes is cut to
                ' 4000 characters.
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' The input parameters rely on the default Input direction. The explicit Direction
                ' set on @AnnoRiferimento and @NumeroChiamata has the same effect. Each value is
                ' assigned through a lookup by name, which returns the same parameter object just
                ' added.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                myCommand.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                myCommand.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@TipoOggetto"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The enum is converted with CByte to fit TinyInt, so its underlying values must
                ' lie between 0 and 255. A value outside that range raises OverflowException here,
                ' outside any Try, and the exception reaches the caller.
                myCommand.Parameters(NomeParametroSQL_internal).Value = CByte(TipoOggetto)

                NomeParametroSQL_internal = "@SIDOggetto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDOggetto

                NomeParametroSQL_internal = "@SIDPostazioneContatto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDPostazioneContatto

                NomeParametroSQL_internal = "@NomeContattoAlternativo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A Nothing string leaves the parameter value null, and ADO.NET then omits the
                ' parameter from the call. In that case the procedure's own default applies, or
                ' the call fails if the parameter has none.
                myCommand.Parameters(NomeParametroSQL_internal).Value = NomeContattoAlternativo

                NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
                ' The phone and e-mail values are sent as VarChar, not NVarChar. Characters
                ' outside the server's code page may not survive the conversion, unlike the
                ' NVarChar fields around them.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = TelefonoContattoAlternativo

                NomeParametroSQL_internal = "@EMailContattoAlternativo"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = EMailContattoAlternativo

                NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo

                NomeParametroSQL_internal = "@NoteContattoAlternativo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = NoteContattoAlternativo

                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                NomeParametroSQL_internal = "@SIDTipoProblema3"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

                NomeParametroSQL_internal = "@TitoloProblema"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = TitoloProblema

                NomeParametroSQL_internal = "@NoteProblema"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = NoteProblema

                NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto

                NomeParametroSQL_internal = "@SIDContratto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDContratto

                NomeParametroSQL_internal = "@SIDCopertura"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDCopertura

                ' This parameter name contains an accented character. It must match the
                ' procedure's declaration exactly, because stored procedure parameters are bound
                ' by name.
                NomeParametroSQL_internal = "@SIDPriorità"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDPriorità

                NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna

                NomeParametroSQL_internal = "@DataScadenzaAttività"
                ' SQL datetime accepts only dates from 1753 onward. An unset Date (year 1)
                ' therefore fails when the command is executed and ends up in the 1001 branch
                ' below, not here.
                TipoParametroSQL_internal = SqlDbType.DateTime
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività

                NomeParametroSQL_internal = "@PercentualeCompletamento"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Byte and TinyInt share the range 0 to 255. Nothing here limits the value to 0 to
                ' 100, so any narrower rule is left to the procedure.
                myCommand.Parameters(NomeParametroSQL_internal).Value = PercentualeCompletamento

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                NomeParametroSQL_internal = "@SIDGruppoSupporto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                ' The three flags each go with a note parameter. Each Guid and its note are sent
                ' as separate parameters, and the procedure receives all six even when some are
                ' empty.
                NomeParametroSQL_internal = "@SIDFlag1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDFlag1

                NomeParametroSQL_internal = "@NoteFlag1"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = NoteFlag1

                NomeParametroSQL_internal = "@SIDFlag2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDFlag2

                NomeParametroSQL_internal = "@NoteFlag2"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = NoteFlag2

                NomeParametroSQL_internal = "@SIDFlag3"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SIDFlag3

                NomeParametroSQL_internal = "@NoteFlag3"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = NoteFlag3

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = myCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                myCommand.Parameters(NomeParametroSQL_internal).Value = SwPublic

                Try
                    ' If execution throws, for example on a timeout, a constraint error or the
                    ' datetime range above, the code is fixed at 1001. The exception text is
                    ' followed by a resource hint about timeouts and reaching the mail server. The
                    ' output parameters are then not read.
                    myCommand.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message & " " & My.Resources.Se_l_errore_restituito_è_un_errore_di_timeout_verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix
                End Try

                If Not ErroreFunzione_internal Then

                    Try
                        ' An output parameter the procedure never assigns comes back as DBNull,
                        ' and CInt on DBNull throws. In that case the code becomes -1 and the
                        ' exception text is stored.
                        NumeroErrore_internal = CInt(myCommand.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' This always overwrites StringaErrore_internal. For example, if the read
                        ' above failed and set the code to -1, its exception text is replaced by
                        ' the @StringaErrore value, or by an empty string if that value is DBNull
                        ' too.
                        StringaErrore_internal = CStr(myCommand.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only positive codes count as success. For example, @Ritorno = 3 leaves the
                    ' flag False, while 0, -1 or -2 set it True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' For every code other than -1 and -2, the message from the procedure is
                    ' replaced by the text looked up from the procedure name and the code cast to
                    ' CodiciErrore35. For example, code 3 takes its description from the lookup,
                    ' while code -2 keeps whatever the procedure wrote in @StringaErrore.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

        End If

        ' This line is reached on every path that got past opening the connection and did not
        ' raise an exception outside the Try blocks. It runs whether the check, the execution or
        ' the result handling succeeded or failed.
        myConnection.Close()
    End Sub

#End Region

End Class
