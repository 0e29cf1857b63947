' Calls two SQL Server stored procedures and reports each outcome through the class's shared
' fields rather than a return value. Each method opens its own SqlConnection and first checks,
' through a sysobjects lookup, that the procedure exists. It then builds a StoredProcedure command
' with named output parameters for a numeric result and a message, adds one input parameter per
' argument, runs it, and maps the result onto ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal. The first method sends identifiers, a three-part version, text and an
' XML operation list, and hands back failing line numbers; the second sends identifiers, text and
' a set of Bit switches. Each call overwrites the previous call's results in those shared fields.
Imports System.Data.SqlClient

Partial Public Class SP35

    Friend Sub SPTipoPianoOperativoVersioneCrea350(ByVal Server As String, ByVal DataBase As String, ByRef NumeroRigaErrata As Integer, ByRef NumeroRigaGoToErrata As Integer, ByVal SIDOrganizzazione As System.Guid, ByVal TipoPianoOperativo1 As System.Guid, ByVal TipoPianoOperativo2 As System.Guid, ByVal TipoPianoOperativo3 As System.Guid, ByVal MajorVersion As Integer, ByVal MinorVersion As Integer, ByVal BuildVersion As Integer, ByVal DescrizioneVersionePianoOperativo As String, ByVal TipoOggettoGruppoOggetti As Byte, ByVal NoteVersionePianoOperativo As String, ByVal ListaOperazioniXML As XElement)

        ' Results are reset up front so a stale error from an earlier call on this instance does
        ' not leak into this one; StringaErrore_internal is not reset here, but every path below
        ' assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Try
            ' If the connection cannot open, the exception text becomes the error and the method
            ' leaves at once; nothing else has been created yet, so there is nothing to close.
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        ' object_id returns NULL for an unknown name, and id = NULL matches no row, so an empty
        ' result means the procedure is absent from this database.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ' The name is wrapped as [dbo].[name] so object_id resolves it in the dbo schema; passing
        ' it as a parameter keeps the query text itself fixed.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' Only existence matters, so no column is read; a missing procedure yields the
                ' localized resource message instead of a SQL error from the later call.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the next command runs, because the procedure
                ' executes on this same connection and an open reader would make that call fail
                ' unless multiple active result sets are enabled.
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                ' ComandoSQL is replaced by a command that names the procedure directly; with
                ' CommandType.StoredProcedure, SqlClient matches parameters by name, so the order
                ' of the Add calls below does not matter.
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                ' @Ritorno is a named output parameter, not a return-value parameter, so the
                ' procedure has to declare it as OUTPUT; its value decides success or failure
                ' below.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs an explicit Size or SqlClient rejects
                ' the command; 4000 is the largest non-max NVarChar length, so longer procedure
                ' messages would be cut.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' These two output parameters carry no input value; their results are read only
                ' when the procedure reports failure.
                NomeParametroSQL_internal = "@NumeroRigaErrata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@NumeroRigaGoToErrata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                ' Guid arguments are value types, so this and the three plan-type identifiers are
                ' always sent with a value, mapped to uniqueidentifier.
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoPianoOperativo1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoPianoOperativo1

                NomeParametroSQL_internal = "@SIDTipoPianoOperativo2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoPianoOperativo2

                NomeParametroSQL_internal = "@SIDTipoPianoOperativo3"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoPianoOperativo3

                ' The three version parts travel as separate Int parameters; nothing here combines
                ' or checks them.
                NomeParametroSQL_internal = "@MajorVersion"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = MajorVersion

                NomeParametroSQL_internal = "@MinorVersion"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = MinorVersion

                NomeParametroSQL_internal = "@BuildVersion"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = BuildVersion

                NomeParametroSQL_internal = "@DescrizioneVersionePianoOperativo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = DescrizioneVersionePianoOperativo

                NomeParametroSQL_internal = "@TipoOggettoGruppoOggetti"
                ' TinyInt spans 0 to 255, the same range as the Byte argument, so every possible
                ' value fits the parameter.
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = TipoOggettoGruppoOggetti

                NomeParametroSQL_internal = "@NoteVersionePianoOperativo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NoteVersionePianoOperativo

                NomeParametroSQL_internal = "@ListaOperazioniXML"
                TipoParametroSQL_internal = SqlDbType.Xml
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The XML element is sent as its serialized text; ToString is called outside any
                ' Try, so ListaOperazioniXML must not be Nothing.
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = ListaOperazioniXML.ToString

                Try
                    ' An exception during execution is recorded as NumeroErrore 1001 with its
                    ' message, and the output-reading block below is then skipped, so that message
                    ' is what the caller sees.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    'Lettura parametri di uscita:
                    Try
                        ' CInt throws if the output value is DBNull or not numeric; -1 then marks
                        ' an unreadable result.
                        NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    ' This runs even after the -1 fallback and overwrites that exception text, so
                    ' for -1 the final message is the procedure's @StringaErrore, or empty if that
                    ' value cannot be converted.
                    Try
                        StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' Only positive codes mean success; zero and negatives mean failure. Example:
                    ' @Ritorno = 3 clears the error flag, while 0 or -2 sets it and fetches the
                    ' line numbers.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        Try
                            ' A DBNull line number makes CInt throw, and the ByRef argument then
                            ' becomes 0 instead of keeping the caller's value.
                            NumeroRigaErrata = CInt(ComandoSQL.Parameters.Item("@NumeroRigaErrata").Value)
                        Catch ex As Exception
                            NumeroRigaErrata = 0
                        End Try

                        Try
                            NumeroRigaGoToErrata = CInt(ComandoSQL.Parameters.Item("@NumeroRigaGoToErrata").Value)
                        Catch ex As Exception
                            NumeroRigaGoToErrata = 0
                        End Try
                    End If
                    ' Every code other than -1 and -2 has its message replaced by
                    ' StringaDescrizioneErrore35 for this procedure name, discarding the
                    ' @StringaErrore text read above. Example: @Ritorno = -2 keeps the procedure's
                    ' own message, while 5 or 0 gets the looked-up description. The 1001 path
                    ' never reaches this line.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' CType to CodiciErrore35 accepts any integer, including values that match
                        ' no named member of the enumeration.
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If
        ' The handled failures after Open and the success path all fall through to here, so the
        ' connection is closed in each of those cases.
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Calls the procedure that the schema registers under SPTipoProblema1CreaOModifica, passing
    ''' two identifiers, a description, notes and a set of Boolean switches. It follows the same
    ''' check-then-execute steps as the method above. Unlike that method, it looks up its own
    ''' procedure name and neither declares nor returns failing line numbers.
    ''' </summary>
    Friend Sub SPTipoProblema1CreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal DescrizioneTipoProblema1 As String, ByVal SwDisabled As Boolean, ByVal SwUtilizzabileSenzaFornitoreEContratto As Boolean, ByVal SwUtilizzabileConFornitoreEContratto As Boolean, ByVal SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura As Boolean, ByVal SwIlTicketRichiedeApprovazioneEsplicita As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione As Boolean, ByVal SwAutorizzatoPerServiziEnterprise As Boolean, ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService As Boolean, ByVal SwAutorizzatoPerPostazioni As Boolean, ByVal SwAutorizzatoPerPostazioniOggettiHardwareContenuti As Boolean, ByVal SwAutorizzatoPerPostazioniConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerPostazioniConsentiAperturaSelfService As Boolean, ByVal SwAutorizzatoPerOggettiHardware As Boolean, ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService As Boolean, ByVal NoteTipoProblema1 As String)
        ' The procedure name comes from Schema_internal's object table rather than a literal, and
        ' it is stored in the shared field so the existence check, the call and the error lookup
        ' all use the same name.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1CreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' Each call builds and opens a fresh connection from the server and database names; no
        ' connection is kept between calls.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        ' This is the same existence check as in the method above, now run against the name just
        ' read from the schema.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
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
                    ' If the procedure is absent, no command is built and the resource message is
                    ' returned with ErroreFunzione_internal set.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                ' The reader from the existence check is already closed at this point, so this
                ' command can run on the same connection.
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Output parameters for the result code and message are declared exactly as in the
                ' method above, so the result rules below behave the same way.
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Boolean arguments map to Bit parameters, True sent as 1 and False as 0; the same
                ' mapping holds for every switch that follows.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoProblema1

                ' Text arguments use NVarChar without an explicit Size, so SqlClient sizes each
                ' input parameter from the string it receives.
                NomeParametroSQL_internal = "@DescrizioneTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = DescrizioneTipoProblema1

                NomeParametroSQL_internal = "@SwDisabled"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwDisabled

                NomeParametroSQL_internal = "@SwUtilizzabileSenzaFornitoreEContratto"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwUtilizzabileSenzaFornitoreEContratto

                NomeParametroSQL_internal = "@SwUtilizzabileConFornitoreEContratto"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwUtilizzabileConFornitoreEContratto

                NomeParametroSQL_internal = "@SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto

                NomeParametroSQL_internal = "@SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione

                NomeParametroSQL_internal = "@SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura

                NomeParametroSQL_internal = "@SwIlTicketRichiedeApprovazioneEsplicita"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwIlTicketRichiedeApprovazioneEsplicita

                NomeParametroSQL_internal = "@SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione

                NomeParametroSQL_internal = "@SwAutorizzatoPerServiziEnterprise"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerServiziEnterprise

                NomeParametroSQL_internal = "@SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers

                NomeParametroSQL_internal = "@SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService

                NomeParametroSQL_internal = "@SwAutorizzatoPerPostazioni"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerPostazioni

                NomeParametroSQL_internal = "@SwAutorizzatoPerPostazioniOggettiHardwareContenuti"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerPostazioniOggettiHardwareContenuti

                NomeParametroSQL_internal = "@SwAutorizzatoPerPostazioniConsentiAperturaAllUsers"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerPostazioniConsentiAperturaAllUsers

                NomeParametroSQL_internal = "@SwAutorizzatoPerPostazioniConsentiAperturaSelfService"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerPostazioniConsentiAperturaSelfService

                NomeParametroSQL_internal = "@SwAutorizzatoPerOggettiHardware"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerOggettiHardware

                NomeParametroSQL_internal = "@SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers

                NomeParametroSQL_internal = "@SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService

                ' The notes are sent exactly as given, with no trimming or length check in this
                ' method.
                NomeParametroSQL_internal = "@NoteTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NoteTipoProblema1

                Try
                    ' As above, an execution exception yields NumeroErrore 1001 with its message,
                    ' and the output parameters are not read.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    'Lettura parametri di uscita:
                    Try
                        ' An unreadable or DBNull @Ritorno falls back to -1, which counts as
                        ' failure and keeps the procedure's message.
                        NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        ' As in the method above, this overwrites the text set by the -1 fallback
                        ' with @StringaErrore, or with an empty string if that cannot be
                        ' converted.
                        StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' The success rule is the same: only a positive @Ritorno clears the error
                    ' flag. On failure, this method reads no line numbers.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' The message rule is the same too: only -1 and -2 keep the procedure's own
                    ' text, and every other code gets the description looked up for this procedure
                    ' name.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If
        ' As in the method above, every handled path after a successful Open ends here, so the
        ' connection is closed on both success and reported failure.
        Connessione.Close()
    End Sub

End Class
