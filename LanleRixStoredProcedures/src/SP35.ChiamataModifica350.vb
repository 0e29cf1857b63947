' Runs one stored procedure on a SQL Server database and reports the outcome only through the
' class's shared _internal fields: the error flag, the error number and the error text. The
' procedure name comes from the schema table entry for SPChiamataModifica. Control runs in a fixed
' order: open the connection, confirm through sysobjects that the procedure exists under dbo, bind
' every argument as a typed parameter, execute, then read the @Ritorno and @StringaErrore outputs.
' Each step runs only if every earlier step succeeded, so the first failure decides the stored
' error. Callers must read the _internal fields after the call, since nothing is returned or
' thrown.
Imports System.Data.SqlClient


Partial Public Class SP35

    ''' <summary>
    ''' Each argument maps one-to-one onto a same-named procedure parameter. Guid.Empty and empty
    ''' strings are sent exactly as given, with no conversion to NULL, so the procedure itself
    ''' decides what an empty value means. Failures in opening, checking, executing or reading
    ''' outputs are caught and stored in the shared fields, not rethrown.
    ''' </summary>
    Friend Sub SPChiamataModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid, ByVal SIDPostazioneContatto As Guid, ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, ByVal EMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal TitoloProblema As String, ByVal NoteProblema As String, ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid, ByVal SIDPriorità As Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As DateTime, ByVal PercentualeCompletamento As Byte, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDFlag1 As Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As Guid, ByVal NoteFlag2 As String, ByVal SIDFlag3 As Guid, ByVal NoteFlag3 As String, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        ' The same name is used three times: for the existence check, as the command text, and as
        ' the key for looking up the final error description. All three therefore always refer to
        ' one procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataModifica).NomeOggetto
        ' Resetting the flag and the number here stops a previous call's results from leaking into
        ' this one. StringaErrore_internal is not reset, so on some paths it keeps text from an
        ' earlier call until overwritten.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection is only built here; it is opened inside the Try below, so a bad server or
        ' database name becomes a stored error and not an exception.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean = False

        Try
            Connessione.Open()
        Catch ex As Exception
            ' This flag routes control to the Else branch at the end. That branch marks the call
            ' as failed and leaves NumeroErrore_internal at 0, with the exception text as the
            ' message.
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreConnessione Then
            ' object_id returns NULL for a missing object, so the query returns a row only when
            ' the procedure exists. This lets a missing procedure produce a readable message and
            ' not a SQL exception at execution time.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name is wrapped as [dbo].[name] so object_id resolves it in the dbo schema even
            ' if it contains characters that need quoting. It is passed as a parameter, so it
            ' never becomes part of the SQL text.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' The reader goes into a shared field and stays open until the Close below.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' A row means the procedure exists and the call continues. No row sets the
                    ' error flag with the resource message, and nothing is executed.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader is required before the next command runs. Without
                    ' Multiple Active Result Sets, a SqlConnection allows only one open reader,
                    ' and ExecuteNonQuery would throw.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' The Comando variable is reused. From here on it calls the procedure by name
                    ' with CommandType.StoredProcedure, so only the parameters below are sent and
                    ' no SQL text.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    ' @Ritorno is an output Int that the procedure sets to its result code. The
                    ' initial 0 is only a placeholder that is read back after execution.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' A variable-length output parameter needs an explicit Size, or ADO.NET
                    ' rejects the command before sending it. 4000 is the largest nvarchar length
                    ' that is not max, so longer text from the procedure is cut to 4000
                    ' characters.
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' All parameters from here down are inputs. Input is already the default
                    ' direction, so the explicit Direction lines below change nothing.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    ' The enum is converted to Byte to match TinyInt. CByte throws
                    ' OverflowException for a value outside 0 to 255, and this line is not inside
                    ' a Try.
                    NomeParametroSQL_internal = "@TipoOggetto"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = CByte(TipoOggetto)

                    NomeParametroSQL_internal = "@SIDOggetto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOggetto

                    NomeParametroSQL_internal = "@SIDPostazioneContatto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDPostazioneContatto

                    NomeParametroSQL_internal = "@NomeContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NomeContattoAlternativo

                    ' The phone and e-mail values use VarChar, not NVarChar, so characters outside
                    ' the database's code page may be changed on the way to the server.
                    NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TelefonoContattoAlternativo

                    NomeParametroSQL_internal = "@EMailContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = EMailContattoAlternativo

                    NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo

                    NomeParametroSQL_internal = "@NoteContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteContattoAlternativo

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

                    NomeParametroSQL_internal = "@TitoloProblema"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TitoloProblema

                    NomeParametroSQL_internal = "@NoteProblema"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteProblema

                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto

                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDContratto

                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDCopertura

                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDPriorità

                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna

                    ' SQL datetime starts at 1 January 1753. A value such as DateTime.MinValue
                    ' passes binding here but fails at ExecuteNonQuery, and that failure surfaces
                    ' as error 1001.
                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività

                    ' The value is bound as it is, from 0 to 255. Nothing here limits it to 100,
                    ' so any range check has to happen in the procedure.
                    NomeParametroSQL_internal = "@PercentualeCompletamento"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = PercentualeCompletamento

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    NomeParametroSQL_internal = "@SIDFlag1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag1

                    NomeParametroSQL_internal = "@NoteFlag1"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteFlag1

                    NomeParametroSQL_internal = "@SIDFlag2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag2

                    NomeParametroSQL_internal = "@NoteFlag2"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteFlag2

                    NomeParametroSQL_internal = "@SIDFlag3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag3

                    NomeParametroSQL_internal = "@NoteFlag3"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteFlag3

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    ' @SwPublic is the last parameter. ADO.NET matches stored-procedure parameters
                    ' by name, not position, so the order of additions does not matter to the
                    ' server.
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Any exception here, whether a timeout, a SQL error raised by the
                        ' procedure or an out-of-range value, sets error 1001. The message gets a
                        ' resource text about timeouts appended. Because the flag is now set, the
                        ' output reading below is skipped and 1001 is what the caller sees.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message & " " & My.Resources.Se_l_errore_restituito_è_un_errore_di_timeout_verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' If the procedure leaves @Ritorno NULL, CInt on DBNull throws. The
                            ' code then becomes -1 and the conversion message is kept.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            ' A NULL @StringaErrore becomes an empty string through the same catch
                            ' pattern. This overwrites any message set by the @Ritorno catch
                            ' above.
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only a positive return code counts as success. For example, @Ritorno = 3
                        ' clears the error flag, while 0 or any negative code, including the -1
                        ' set above, marks the call as failed.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Not binds tighter than And here, so the test reads "neither -1 nor -2".
                        ' Every other code, positive or not, has its message replaced by the
                        ' description looked up from the procedure name and the CodiciErrore35
                        ' value. For example, @Ritorno = 3 with @StringaErrore "x" ends with the
                        ' looked-up text for code 3, while @Ritorno = -2 keeps "x" as returned.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' The connection is closed only on the branch where Open succeeded. If opening failed
            ' there is nothing to close, and the Else branch just marks the failure.
            Connessione.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub
End Class
