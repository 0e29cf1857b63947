' Sends one contract's settings to a SQL Server stored procedure that creates or updates the
' contract, after first confirming that the procedure exists in the target database. The single
' method opens its own connection and looks the procedure up by name in Sysobjects. It then builds
' a stored-procedure command with two output parameters and one input parameter per contract
' argument, and executes it. It reports the outcome only through ErroreFunzione, NumeroErrore and
' StringaErrore, which are kept outside the method and read by callers after it returns. A
' positive return code from the procedure means success, while zero, negative codes and local
' exceptions all leave ErroreFunzione True.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region " SPContrattoCreaOModifica "

    ''' <summary>
    ''' Server and DataBase only build the connection string, and every other argument becomes one
    ''' stored-procedure input parameter. The Sub returns nothing, so success or failure must be
    ''' read from the outcome members afterwards. Arguments are not checked here: lengths, ranges
    ''' and empty values go to SqlClient and the procedure as given.
    ''' </summary>
    Friend Sub SPContrattoCreaOModifica301(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDContratto As System.Guid, ByVal DescrizioneContratto As String, ByVal TipoContratto As Byte, ByVal DataScadenzaContratto As Date, ByVal NumeroTicketMax As Integer, ByVal NumeroTicketUsati As Integer, ByVal ConsentiRiattivazioneChiamate As Boolean, ByVal ConsentiChiamateFiglie As Boolean, ByVal InviaMailAperturaChiamataAUtente As Boolean, ByVal InviaMailAperturaChiamataAUtenteComeHTML As Boolean, ByVal TestoFallBackOggettoAperturaChiamataAUtente As String, ByVal TestoFallBackMailAperturaChiamataAUtente As String, ByVal InviaMailAperturaChiamataAGruppoSupporto As Boolean, ByVal InviaMailAperturaChiamataAGruppoSupportoComeHTML As Boolean, ByVal TestoFallBackOggettoAperturaChiamataAGruppoSupporto As String, ByVal TestoFallBackMailAperturaChiamataAGruppoSupporto As String, ByVal InviaMailAssegnazioneChiamataAUtente As Boolean, ByVal InviaMailAssegnazioneChiamataAUtenteComeHTML As Boolean, ByVal TestoFallBackOggettoAssegnazioneChiamataAUtente As String, ByVal TestoFallBackMailAssegnazioneChiamataAUtente As String, ByVal InviaMailAssegnazioneChiamataAOperatore As Boolean, ByVal InviaMailAssegnazioneChiamataAOperatoreComeHTML As Boolean, ByVal TestoFallBackOggettoAssegnazioneChiamataAOperatore As String, ByVal TestoFallBackMailAssegnazioneChiamataAOperatore As String, ByVal InviaMailSospensioneChiamataAUtente As Boolean, ByVal InviaMailSospensioneChiamataAUtenteComeHTML As Boolean, ByVal TestoFallBackOggettoSospensioneChiamataAUtente As String, ByVal TestoFallBackMailSospensioneChiamataAUtente As String, ByVal TestoFallBackOggettoRiattivazioneChiamataAUtente As String, ByVal TestoFallBackMailRiattivazioneChiamataAUtente As String, ByVal InviaMailSospensioneChiamataAOperatore As Boolean, ByVal InviaMailSospensioneChiamataAOperatoreComeHTML As Boolean, ByVal TestoFallBackOggettoSospensioneChiamataAOperatore As String, ByVal TestoFallBackMailSospensioneChiamataAOperatore As String, ByVal TestoFallBackOggettoRiattivazioneChiamataAOperatore As String, ByVal TestoFallBackMailRiattivazioneChiamataAOperatore As String, ByVal InviaMailChiusuraChiamataAUtente As Boolean, ByVal InviaMailChiusuraChiamataAUtenteComeHTML As Boolean, ByVal TestoFallBackOggettoChiusuraChiamataAUtente As String, ByVal TestoFallBackMailChiusuraChiamataAUtente As String, ByVal InviaMailChiusuraChiamataAOperatore As Boolean, ByVal InviaMailChiusuraChiamataAOperatoreComeHTML As Boolean, ByVal TestoFallBackOggettoChiusuraChiamataAOperatore As String, ByVal TestoFallBackMailChiusuraChiamataAOperatore As String, ByVal StringaFallBackFormatoNumericoPerMail As String, ByVal StringaFallBackFormatoDataPerMail As String, ByVal NoteContratto As String, ByVal DescrizionePrioritàPredefinita As String, ByVal DescrizioneCoperturaPredefinita As String)

        ' Err is local and starts as False, so it turns True only when opening the connection
        ' fails. It decides whether any database work is attempted at all.
        Dim Err As Boolean, ConnessioneSQL As SqlConnection, ComandoSQL As SqlCommand

        ' The procedure name is resolved from the schema table before connecting. The same
        ' NomeComando then feeds the existence check, the command text and the generic error
        ' message at the end.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPContrattoCreaOModifica).NomeOggetto

        'Controllo lo schema del database

        ErroreFunzione = False
        ' The outcome members are reset on every call so a previous call's result cannot carry
        ' into this one. StringaErrore is not reset here, but every path that reaches a decision
        ' overwrites it.
        NumeroErrore = 0
        ' The connection object is created outside the Try, so only Open is guarded against
        ' failure.
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try

            ConnessioneSQL.Open()

        Catch ex As Exception

            ' A failed Open keeps its message in StringaErrore and leaves NumeroErrore at 0.
            ' ErroreFunzione is raised later in the Else branch, and nothing between here and
            ' there touches the database.
            Err = True
            StringaErrore = ex.Message

        End Try

        ' Every database step below depends on this flag, so a failed Open skips the existence
        ' check, the execution and the Close.
        If Err = False Then

            'Controllo se la stored procedure è presente

            StringaSQL = "Select * from Sysobjects"
            ' object_id resolves the qualified name to an id, or to NULL when no such object
            ' exists, in which case the query returns no row.
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is passed as a parameter in bracketed dbo form, such as [dbo].[name], so
            ' object_id looks in the dbo schema and the name never becomes part of the SQL text.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try

                ' The reader is opened only to test HasRows. If ExecuteReader throws, TabellaSQL
                ' is not read, because ErroreFunzione blocks the With block below.
                TabellaSQL = ComandoSQL.ExecuteReader

            Catch ex As Exception

                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    ' Any row means an object with that name exists in dbo. Its type is not
                    ' checked, so any dbo object with that name passes this test.
                    If .HasRows Then

                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True
                        ' A missing procedure is reported with a resource message and NumeroErrore
                        ' still 0. This keeps it distinct from an execution failure (1001) and
                        ' from the procedure's own return codes.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader must be closed before the same connection runs another command.
                    ' SqlClient refuses a second command while a data reader is open on a
                    ' connection without multiple active result sets.
                    .Close()

                End With

            End If

            'Definisco il comando da eseguire e lo eseguo

            If ErroreFunzione = False Then

                Try

                    ' ComandoSQL is replaced by a new command on the same open connection. With
                    ' CommandType.StoredProcedure the command text is just the procedure name, and
                    ' the parameters are bound by name.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)

                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ' A failure while creating the command skips parameter building and execution
                    ' entirely, leaving NumeroErrore at 0.
                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    '@Ritorno int

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' @Ritorno is declared with Output direction, not as a return value, so the
                    ' procedure must assign it as an OUTPUT argument. Its value after execution
                    ' drives all the result handling below.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Size must be set on a variable-length output parameter, or SqlClient rejects
                    ' the command at execution. 4000 is the largest nvarchar length short of max,
                    ' so a longer procedure message is cut at that length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametri specifici del comando

                    '@SIDOrganizzazione uniqueidentifier
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ' Each parameter from here on is added by name and type, then given its value
                    ' through Parameters.Item with the same name, which returns the object just
                    ' stored in ParametroSQL. Names must match the procedure's parameter names
                    ' exactly.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = SIDOrganizzazione

                    '@SIDContratto uniqueidentifier
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = SIDContratto

                    '@DescrizioneContratto varchar(100)
                    NomeParametroSQL = "@DescrizioneContratto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' VarChar parameters are added without a Size, so SqlClient sizes each one
                    ' from the string passed. The lengths written in the comments belong to the
                    ' procedure's declaration and are not checked on the client.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = DescrizioneContratto

                    '@TipoContratto tinyint
                    NomeParametroSQL = "@TipoContratto"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Byte covers exactly tinyint's 0 to 255 range, so every TipoContratto value
                    ' can be sent as it is.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TipoContratto

                    '@DataScadenzaContratto datetime,
                    NomeParametroSQL = "@DataScadenzaContratto"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' SQL datetime cannot hold the earliest .NET dates. A default or very early
                    ' Date therefore makes ExecuteNonQuery throw, which ends as error 1001.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = DataScadenzaContratto

                    '@NumeroTicketMax int,
                    NomeParametroSQL = "@NumeroTicketMax"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' NumeroTicketMax and NumeroTicketUsati are passed unchanged. Any relation
                    ' between them, such as used exceeding maximum, is left to the procedure.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NumeroTicketMax

                    '@NumeroTicketUsati int,
                    NomeParametroSQL = "@NumeroTicketUsati"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NumeroTicketUsati

                    '@ConsentiRiattivazioneChiamate bit,
                    NomeParametroSQL = "@ConsentiRiattivazioneChiamate"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Booleans map to bit, with True sent as 1 and False as 0.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ConsentiRiattivazioneChiamate

                    '@ConsentiChiamateFiglie bit,
                    NomeParametroSQL = "@ConsentiChiamateFiglie"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ConsentiChiamateFiglie

                    '@InviaMailAperturaChiamataAUtente bit,
                    NomeParametroSQL = "@InviaMailAperturaChiamataAUtente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Mail settings repeat one pattern for each event and recipient: a send flag,
                    ' an HTML flag, a fallback subject and a fallback body. Opening goes to the
                    ' user and the support group, while assignment, suspension and closing go to
                    ' the user and the operator.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailAperturaChiamataAUtente

                    '@InviaMailAperturaChiamataAUtenteComeHTML bit,
                    NomeParametroSQL = "@InviaMailAperturaChiamataAUtenteComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailAperturaChiamataAUtenteComeHTML

                    '@TestoFallBackOggettoAperturaChiamataAUtente varchar(100),
                    NomeParametroSQL = "@TestoFallBackOggettoAperturaChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackOggettoAperturaChiamataAUtente

                    '@TestoFallBackMailAperturaChiamataAUtente varchar(4000),
                    NomeParametroSQL = "@TestoFallBackMailAperturaChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackMailAperturaChiamataAUtente

                    '@InviaMailAperturaChiamataAGruppoSupporto bit,
                    NomeParametroSQL = "@InviaMailAperturaChiamataAGruppoSupporto"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailAperturaChiamataAGruppoSupporto

                    '@InviaMailAperturaChiamataAGruppoSupportoComeHTML bit,
                    NomeParametroSQL = "@InviaMailAperturaChiamataAGruppoSupportoComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailAperturaChiamataAGruppoSupportoComeHTML

                    '@TestoFallBackOggettoAperturaChiamataAGruppoSupporto varchar(100),
                    NomeParametroSQL = "@TestoFallBackOggettoAperturaChiamataAGruppoSupporto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackOggettoAperturaChiamataAGruppoSupporto

                    '@TestoFallBackMailAperturaChiamataAGruppoSupporto varchar(4000),
                    NomeParametroSQL = "@TestoFallBackMailAperturaChiamataAGruppoSupporto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackMailAperturaChiamataAGruppoSupporto

                    '@InviaMailAssegnazioneChiamataAUtente bit,
                    NomeParametroSQL = "@InviaMailAssegnazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailAssegnazioneChiamataAUtente

                    '@InviaMailAssegnazioneChiamataAUtenteComeHTML bit,
                    NomeParametroSQL = "@InviaMailAssegnazioneChiamataAUtenteComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailAssegnazioneChiamataAUtenteComeHTML

                    '@TestoFallBackOggettoAssegnazioneChiamataAUtente varchar(100),
                    NomeParametroSQL = "@TestoFallBackOggettoAssegnazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackOggettoAssegnazioneChiamataAUtente

                    '@TestoFallBackMailAssegnazioneChiamataAUtente varchar(4000),
                    NomeParametroSQL = "@TestoFallBackMailAssegnazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackMailAssegnazioneChiamataAUtente

                    '@InviaMailAssegnazioneChiamataAOperatore bit,
                    NomeParametroSQL = "@InviaMailAssegnazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailAssegnazioneChiamataAOperatore

                    '@InviaMailAssegnazioneChiamataAOperatoreComeHTML bit,
                    NomeParametroSQL = "@InviaMailAssegnazioneChiamataAOperatoreComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailAssegnazioneChiamataAOperatoreComeHTML

                    '@TestoFallBackOggettoAssegnazioneChiamataAOperatore varchar(100),
                    NomeParametroSQL = "@TestoFallBackOggettoAssegnazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackOggettoAssegnazioneChiamataAOperatore

                    '@TestoFallBackMailAssegnazioneChiamataAOperatore varchar(4000),
                    NomeParametroSQL = "@TestoFallBackMailAssegnazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackMailAssegnazioneChiamataAOperatore

                    '@InviaMailSospensioneChiamataAUtente bit,
                    NomeParametroSQL = "@InviaMailSospensioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailSospensioneChiamataAUtente

                    '@InviaMailSospensioneChiamataAUtenteComeHTML bit,
                    NomeParametroSQL = "@InviaMailSospensioneChiamataAUtenteComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailSospensioneChiamataAUtenteComeHTML

                    '@TestoFallBackOggettoSospensioneChiamataAUtente varchar(100),
                    NomeParametroSQL = "@TestoFallBackOggettoSospensioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackOggettoSospensioneChiamataAUtente

                    '@TestoFallBackMailSospensioneChiamataAUtente varchar(4000),
                    NomeParametroSQL = "@TestoFallBackMailSospensioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackMailSospensioneChiamataAUtente

                    '@TestoFallBackOggettoRiattivazioneChiamataAUtente varchar(100),
                    NomeParametroSQL = "@TestoFallBackOggettoRiattivazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Reactivation has only a fallback subject and body, with no send or HTML flag
                    ' of its own. These texts follow the suspension group for the same recipient.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackOggettoRiattivazioneChiamataAUtente

                    '@TestoFallBackMailRiattivazioneChiamataAUtente varchar(4000),
                    NomeParametroSQL = "@TestoFallBackMailRiattivazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackMailRiattivazioneChiamataAUtente

                    '@InviaMailSospensioneChiamataAOperatore bit,
                    NomeParametroSQL = "@InviaMailSospensioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailSospensioneChiamataAOperatore

                    '@InviaMailSospensioneChiamataAOperatoreComeHTML bit,
                    NomeParametroSQL = "@InviaMailSospensioneChiamataAOperatoreComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailSospensioneChiamataAOperatoreComeHTML

                    '@TestoFallBackOggettoSospensioneChiamataAOperatore varchar(100),
                    NomeParametroSQL = "@TestoFallBackOggettoSospensioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackOggettoSospensioneChiamataAOperatore

                    '@TestoFallBackMailSospensioneChiamataAOperatore varchar(4000),
                    NomeParametroSQL = "@TestoFallBackMailSospensioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackMailSospensioneChiamataAOperatore

                    '@TestoFallBackOggettoRiattivazioneChiamataAOperatore varchar(100),
                    NomeParametroSQL = "@TestoFallBackOggettoRiattivazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackOggettoRiattivazioneChiamataAOperatore

                    '@TestoFallBackMailRiattivazioneChiamataAOperatore varchar(4000),
                    NomeParametroSQL = "@TestoFallBackMailRiattivazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackMailRiattivazioneChiamataAOperatore

                    '@InviaMailChiusuraChiamataAUtente bit,
                    NomeParametroSQL = "@InviaMailChiusuraChiamataAUtente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailChiusuraChiamataAUtente

                    '@InviaMailChiusuraChiamataAUtenteComeHTML bit,
                    NomeParametroSQL = "@InviaMailChiusuraChiamataAUtenteComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailChiusuraChiamataAUtenteComeHTML

                    '@TestoFallBackOggettoChiusuraChiamataAUtente varchar(100),
                    NomeParametroSQL = "@TestoFallBackOggettoChiusuraChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackOggettoChiusuraChiamataAUtente

                    '@TestoFallBackMailChiusuraChiamataAUtente varchar(4000),
                    NomeParametroSQL = "@TestoFallBackMailChiusuraChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackMailChiusuraChiamataAUtente

                    '@InviaMailChiusuraChiamataAOperatore bit,
                    NomeParametroSQL = "@InviaMailChiusuraChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailChiusuraChiamataAOperatore

                    '@InviaMailChiusuraChiamataAOperatoreComeHTML bit,
                    NomeParametroSQL = "@InviaMailChiusuraChiamataAOperatoreComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = InviaMailChiusuraChiamataAOperatoreComeHTML

                    '@TestoFallBackOggettoChiusuraChiamataAOperatore varchar(100),
                    NomeParametroSQL = "@TestoFallBackOggettoChiusuraChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackOggettoChiusuraChiamataAOperatore

                    '@TestoFallBackMailChiusuraChiamataAOperatore varchar(4000),
                    NomeParametroSQL = "@TestoFallBackMailChiusuraChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoFallBackMailChiusuraChiamataAOperatore

                    '@StringaFallbackFormatoNumericoPerMail varchar(10),
                    NomeParametroSQL = "@StringaFallbackFormatoNumericoPerMail"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The SQL parameter name spells Fallback with a lowercase b while the VB
                    ' argument uses FallBack. Only the SQL name has to match the procedure.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = StringaFallBackFormatoNumericoPerMail

                    '@StringaFallbackFormatoDataPerMail varchar(20),
                    NomeParametroSQL = "@StringaFallbackFormatoDataPerMail"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = StringaFallBackFormatoDataPerMail

                    '@NoteContratto varchar(8000),
                    NomeParametroSQL = "@NoteContratto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NoteContratto

                    '@DescrizionePrioritàPredefinita varchar(20),
                    NomeParametroSQL = "@DescrizionePrioritàPredefinita"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The parameter name contains an accented letter, and it must match the
                    ' procedure's declaration character for character.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = DescrizionePrioritàPredefinita

                    '@DescrizioneCoperturaPredefinita varchar(20)
                    NomeParametroSQL = "@DescrizioneCoperturaPredefinita"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' This is the last parameter added. The order of adding does not matter,
                    ' because a stored-procedure call sends each parameter with its name.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = DescrizioneCoperturaPredefinita

                    'Eseguo la stored e registro eventuali errori

                    Try

                        ' ExecuteNonQuery runs the procedure, and the output parameter values are
                        ' readable once it returns.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione = True
                        ' 1001 marks any exception during execution, such as a timeout or a SQL
                        ' error raised inside the procedure. It sits apart from the codes the
                        ' procedure returns through @Ritorno.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message

                    End Try

                    ' Only a completed execution reaches here, so @Ritorno holds what the
                    ' procedure assigned. The starting value 0 comes back if the procedure never
                    ' set it, and the code below treats 0 as an error.
                    If ErroreFunzione = False Then

                        'Restituisco il valore di ritorno

                        NumeroErrore = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)

                        Try

                            ' A NULL output arrives as DBNull, and CStr throws on DBNull. The
                            ' Catch turns that case into an empty message rather than an error.
                            StringaErrore = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)

                        Catch ex As Exception

                            StringaErrore = ""

                        End Try

                        ' Any positive code is success, and zero or negative is failure. For
                        ' example, 2 gives ErroreFunzione False with the modified message, while
                        ' -4 gives True with the missing-organization message.
                        If NumeroErrore > 0 Then

                            ErroreFunzione = False

                        Else

                            ErroreFunzione = True

                        End If

                        Select Case NumeroErrore

                            ' For -1 and -2, the text the procedure put in @StringaErrore is kept
                            ' as the message. Every other code replaces it with a resource string.
                            Case -2, -1

                            Case 1

                                ' 1 means the contract was created and 2 that an existing one was
                                ' modified, so one call serves both cases and the procedure
                                ' chooses which.
                                StringaErrore = My.Resources.Oggetto_creato_correttamente

                            Case 2

                                StringaErrore = My.Resources.Oggetto_modificato_correttamente

                            ' Codes -3 to -6 map to fixed resource messages: licence limits,
                            ' missing organization, read-only organization and missing object. The
                            ' procedure's own text is discarded for them.
                            Case -6

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                            Case -5

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -4

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -3

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else

                                ' Any other code, including 0 and positive codes above 2, gets a
                                ' generic message tagged with the procedure name and code. For
                                ' example, a return of 7 from procedure P ends as the generic text
                                ' followed by (P [7]). For positive codes ErroreFunzione stays
                                ' False despite this message.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If

            ' The connection is closed only on the path where Open succeeded, after every outcome
            ' of the checks and the execution.
            ConnessioneSQL.Close()

        Else

            ' Reached only when Open failed. StringaErrore already holds the exception message,
            ' and NumeroErrore stays 0.
            ErroreFunzione = True

        End If

    End Sub

#End Region

End Class
