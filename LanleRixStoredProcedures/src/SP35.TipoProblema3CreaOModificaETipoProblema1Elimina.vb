' Runs two stored procedures on a SQL Server database chosen by server and database name, each
' through the same fixed sequence. The sequence opens a connection, confirms through sysobjects
' that the procedure exists under dbo, binds an integer @Ritorno and a text @StringaErrore as
' output parameters plus the caller's values as inputs, executes, then turns the returned code
' into a success flag and a message. The first method sends a third-level problem-type record made
' of identifiers, descriptive text and many bit flags. The second sends only the organization and
' first-level identifiers to the procedure mapped to SPTipoProblema1Elimina. Neither method
' returns a value: both reset and fill ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, so a call's results must be read before another call replaces them.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Dichiarazione variabili"


#End Region


    ''' <summary>
    ''' Binds every argument to a same-named parameter of the procedure resolved from
    ''' CodiceOggetto35.SPTipoProblema3CreaOModifica and executes it once. The outcome is reported
    ''' only through the *_internal fields. Because the command type is StoredProcedure, SqlClient
    ''' sends parameters by name, so the order of the Add calls does not matter, but each name must
    ''' match the procedure's declaration exactly. Adding an argument here means adding a matching
    ''' Add and value assignment below.
    ''' </summary>
    Friend Sub SPTipoProblema3CreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String,
    ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal DescrizioneTipoProblema3 As String, ByVal SwDisabled As Boolean, ByVal SwUtilizzabileSenzaFornitoreEContratto As Boolean, ByVal SwUtilizzabileConFornitoreEContratto As Boolean, ByVal SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto As Boolean, ByVal SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata As Boolean, ByVal SIDFornitoreSupportoPredefinitoAperturaChiamata As System.Guid, ByVal SIDContrattoPredefinitoAperturaChiamata As System.Guid, ByVal SIDPrioritàPredefinitoAperturaChiamata As System.Guid, ByVal SIDCoperturaPredefinitoAperturaChiamata As System.Guid, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura As Boolean, ByVal SwIlTicketRichiedeApprovazioneEsplicita As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione As Boolean, ByVal SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata As Boolean, ByVal SIDTipoGruppoSupporto1PredefinitoAperturaChiamata As System.Guid, ByVal SIDTipoGruppoSupporto2PredefinitoAperturaChiamata As System.Guid, ByVal SIDGruppoSupportoPredefinitoAperturaChiamata As System.Guid, ByVal SwAutorizzatoPerServiziEnterprise As Boolean, ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService As Boolean, ByVal SwAutorizzatoPerPostazioni As Boolean, ByVal SwAutorizzatoPerPostazioniOggettiHardwareContenuti As Boolean, ByVal SwAutorizzatoPerPostazioniConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerPostazioniConsentiAperturaSelfService As Boolean, ByVal SwAutorizzatoPerOggettiHardware As Boolean, ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService As Boolean, ByVal NoteTipoProblema3 As String)

        Dim MyComando As SqlClient.SqlCommand
        Dim MyConnessione As SqlClient.SqlConnection

        ' Tracks only the connection-open failure; later steps use ErroreFunzione_internal
        ' instead, and a True here is what sends control to the Else at the end that marks the
        ' whole call as failed.
        Dim SwErrore As Boolean

        ' Takes the real procedure name from the schema map by its code rather than from a
        ' literal; the same name feeds the sysobjects check, the command text and the
        ' error-description lookup at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3CreaOModifica).NomeOggetto
        ' Resets the shared result fields so a previous call's outcome cannot leak into this one;
        ' StringaErrore_internal is not reset here but is overwritten on each path below instead.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection string comes from StringaConnessione for the given server and database;
        ' failures of Open are caught just below and recorded rather than thrown to the caller.
        MyConnessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' When Open throws, its message is kept and NumeroErrore_internal stays 0, so callers
            ' see this case only as ErroreFunzione_internal True with the exception text.
            MyConnessione.Open()
        Catch ExceptionSQL As Exception
            SwErrore = True
            StringaErrore_internal = ExceptionSQL.Message
        End Try

        If SwErrore = False Then
            ' Checks that the procedure exists before calling it, so a database lacking it yields
            ' the resource message Procedura_non_disponibile_per_questa_versione instead of a SQL
            ' error about an unknown object.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            MyComando = New SqlCommand(StringaSQL_internal, MyConnessione)
            ' The name is wrapped as [dbo].[name] and passed as a parameter to object_id, so the
            ' lookup is pinned to the dbo schema and the name is not concatenated into the SQL
            ' text; for a procedure called X the value sent is [dbo].[X].
            MyComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' If this throws, the error flag set in the Catch makes the HasRows test below
                ' skip the reader entirely.
                TabellaSQL_internal = MyComando.ExecuteReader()
            Catch ExceptionSQL As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ExceptionSQL.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Any row means object_id resolved the name; no rows means object_id returned
                    ' NULL and the id comparison matched nothing.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the procedure,
                    ' because SqlClient allows only one open reader per connection unless multiple
                    ' active result sets are enabled.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then
                Try
                    ' A second command replaces the existence-check command on the same open
                    ' connection, this time naming the procedure itself.
                    MyComando = New SqlClient.SqlCommand(NomeComando_internal, MyConnessione)
                    MyComando.CommandType = CommandType.StoredProcedure
                Catch ExceptionSQL As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ExceptionSQL.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' @Ritorno and @StringaErrore are output parameters through which the
                    ' procedure hands back its result code and message after execution.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The explicit size matters: SqlClient rejects a variable-length output
                    ' parameter with no size, and a returned message longer than 4000 characters
                    ' is cut to that length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    ' Guid arguments are sent as uniqueidentifier values exactly as given; this
                    ' method does no checking of them itself.
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoProblema2
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoProblema3
                    ' NVarChar inputs have no explicit Size, so SqlClient infers the length from
                    ' each value; a Nothing string leaves the parameter without a value rather
                    ' than sending SQL NULL.
                    NomeParametroSQL_internal = "@DescrizioneTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = DescrizioneTipoProblema3
                    ' Boolean flags map to bit parameters: True is sent as 1 and False as 0.
                    NomeParametroSQL_internal = "@SwDisabled"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwDisabled
                    NomeParametroSQL_internal = "@SwUtilizzabileSenzaFornitoreEContratto"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwUtilizzabileSenzaFornitoreEContratto
                    NomeParametroSQL_internal = "@SwUtilizzabileConFornitoreEContratto"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwUtilizzabileConFornitoreEContratto
                    NomeParametroSQL_internal = "@SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto
                    NomeParametroSQL_internal = "@SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata
                    NomeParametroSQL_internal = "@SIDFornitoreSupportoPredefinitoAperturaChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDFornitoreSupportoPredefinitoAperturaChiamata
                    NomeParametroSQL_internal = "@SIDContrattoPredefinitoAperturaChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDContrattoPredefinitoAperturaChiamata
                    NomeParametroSQL_internal = "@SIDPrioritàPredefinitoAperturaChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDPrioritàPredefinitoAperturaChiamata
                    NomeParametroSQL_internal = "@SIDCoperturaPredefinitoAperturaChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDCoperturaPredefinitoAperturaChiamata
                    NomeParametroSQL_internal = "@SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione
                    NomeParametroSQL_internal = "@SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura
                    NomeParametroSQL_internal = "@SwIlTicketRichiedeApprovazioneEsplicita"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwIlTicketRichiedeApprovazioneEsplicita
                    NomeParametroSQL_internal = "@SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione
                    NomeParametroSQL_internal = "@SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1PredefinitoAperturaChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1PredefinitoAperturaChiamata
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2PredefinitoAperturaChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2PredefinitoAperturaChiamata
                    NomeParametroSQL_internal = "@SIDGruppoSupportoPredefinitoAperturaChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDGruppoSupportoPredefinitoAperturaChiamata
                    NomeParametroSQL_internal = "@SwAutorizzatoPerServiziEnterprise"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerServiziEnterprise
                    NomeParametroSQL_internal = "@SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers
                    NomeParametroSQL_internal = "@SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService
                    NomeParametroSQL_internal = "@SwAutorizzatoPerPostazioni"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerPostazioni
                    NomeParametroSQL_internal = "@SwAutorizzatoPerPostazioniOggettiHardwareContenuti"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerPostazioniOggettiHardwareContenuti
                    NomeParametroSQL_internal = "@SwAutorizzatoPerPostazioniConsentiAperturaAllUsers"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerPostazioniConsentiAperturaAllUsers
                    NomeParametroSQL_internal = "@SwAutorizzatoPerPostazioniConsentiAperturaSelfService"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerPostazioniConsentiAperturaSelfService
                    NomeParametroSQL_internal = "@SwAutorizzatoPerOggettiHardware"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerOggettiHardware
                    NomeParametroSQL_internal = "@SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers
                    NomeParametroSQL_internal = "@SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService
                    ' The notes text is bound like the description: no explicit size, length taken
                    ' from the value.
                    NomeParametroSQL_internal = "@NoteTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = NoteTipoProblema3
                    ' Any exception here, whether raised by the server or by a parameter the
                    ' procedure does not declare, is reported as code 1001 with the exception
                    ' text, and the output parameters are then not read.
                    Try
                        MyComando.ExecuteNonQuery()
                    Catch ExceptionSQL As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ExceptionSQL.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' CInt throws if @Ritorno came back as DBNull, for example when the
                            ' procedure never assigns it. That case becomes -1, but the exception
                            ' message stored here is replaced on the next step by whatever
                            ' @StringaErrore holds.
                            NumeroErrore_internal = CInt(MyComando.Parameters.Item("@Ritorno").Value)
                        Catch ExceptionSQL As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ExceptionSQL.Message
                        End Try
                        Try
                            ' CStr on DBNull throws, so a NULL message from the procedure becomes
                            ' an empty string.
                            StringaErrore_internal = CStr(MyComando.Parameters.Item("@StringaErrore").Value)
                        Catch ExceptionSQL As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a strictly positive code counts as success: with @Ritorno = 1 the
                        ' flag becomes False, while 0 or any negative value, including the -1 set
                        ' above, makes it True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Except for -1 and -2, the message is rebuilt from the code by
                        ' StringaDescrizioneErrore35 using the procedure name, so the procedure's
                        ' own @StringaErrore text survives only for those two codes. Example:
                        ' @Ritorno = -2 keeps the server text, while @Ritorno = 1 replaces it with
                        ' the description for 1 cast to CodiciErrore35. CType accepts integers
                        ' with no named member, so the lookup receives whatever number came back.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Reached after all the flag-guarded steps above, whether they succeeded or not,
            ' because none of them leaves the method early.
            MyConnessione.Close()
        Else
            ' Open failed, so nothing else ran; this flag and the message from the Catch are all
            ' that describe the failure.
            ErroreFunzione_internal = True
        End If
    End Sub


    ''' <summary>
    ''' Follows the same sequence as the method above for the procedure mapped to
    ''' CodiceOggetto35.SPTipoProblema1Elimina, with only the organization and first-level
    ''' identifiers as inputs. The outcome is again reported only through the *_internal fields, so
    ''' a caller should check ErroreFunzione_internal rather than assume the call had an effect.
    ''' </summary>
    Friend Sub SPTipoProblema1Elimina350(ByVal NomeServer As String, ByVal NomeDataBase As String,
    ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid)

        Dim MyComando As SqlClient.SqlCommand
        Dim MyConnessione As SqlClient.SqlConnection

        Dim SwErrore As Boolean

        ' Resolves the procedure name first, since it feeds both the sysobjects check and the
        ' error-text lookup at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1Elimina).NomeOggetto
        ErroreFunzione_internal = False
        ' NumeroErrore_internal starts at 0, which the sign rule below treats as failure; it keeps
        ' that value if the connection or the existence check fails.
        NumeroErrore_internal = 0

        MyConnessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' An exception from Open is caught and only its message kept; the Else at the end then
            ' sets the error flag.
            MyConnessione.Open()
        Catch ExceptionSQL As Exception
            SwErrore = True
            StringaErrore_internal = ExceptionSQL.Message
        End Try

        If SwErrore = False Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            MyComando = New SqlCommand(StringaSQL_internal, MyConnessione)
            ' As above, the check targets the dbo schema only, so a procedure present only under
            ' another schema is reported as unavailable.
            MyComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = MyComando.ExecuteReader()
            Catch ExceptionSQL As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ExceptionSQL.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here frees the connection for the procedure call below.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then
                Try
                    MyComando = New SqlClient.SqlCommand(NomeComando_internal, MyConnessione)
                    MyComando.CommandType = CommandType.StoredProcedure
                Catch ExceptionSQL As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ExceptionSQL.Message
                End Try
                If ErroreFunzione_internal = False Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' Output parameters come first in the collection, but since parameters are
                    ' passed by name their position does not affect which values they receive.
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' These identifiers are the only inputs; any mismatch with the procedure's
                    ' declared parameters shows up as the 1001 error below.
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyComando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    Try
                        ' Failure here sets code 1001 and skips reading the outputs, so
                        ' StringaErrore_internal holds the exception text rather than a looked-up
                        ' description.
                        MyComando.ExecuteNonQuery()
                    Catch ExceptionSQL As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ExceptionSQL.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' Trace for a successful run: @Ritorno = 1 with any @StringaErrore
                            ' text leaves ErroreFunzione_internal False, NumeroErrore_internal 1,
                            ' and the message replaced by the description for code 1.
                            NumeroErrore_internal = CInt(MyComando.Parameters.Item("@Ritorno").Value)
                        Catch ExceptionSQL As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ExceptionSQL.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(MyComando.Parameters.Item("@StringaErrore").Value)
                        Catch ExceptionSQL As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' A code of 0 is a failure here too, so a procedure that returns without
                        ' setting @Ritorno to a positive value is reported as an error.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' With @Ritorno = -1, whether sent by the procedure or set by the failed
                        ' conversion, the returned @StringaErrore text is kept as it is.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Runs after the guarded steps, whatever their outcome.
            MyConnessione.Close()
        Else
            ' Connection failure: the code stays 0 and the message is the Open exception text.
            ErroreFunzione_internal = True
        End If
    End Sub


End Class
