' Creates or updates a contract by calling a stored procedure, passing the contract's data, its
' ticket counts, its default priority and coverage descriptions, and its mail settings for each
' call event. The procedure name comes from the Schema catalogue. The connection is opened and a
' Sysobjects query confirms that the procedure exists. The command is then built with two output
' parameters followed by the inputs, and executed. Nothing is returned: the outcome is left in
' ErroreFunzione, NumeroErrore and StringaErrore, which are not declared in this method, so
' callers must read them right after the call. A later call overwrites them.
#Region "Option e Import"

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports LanleRix.StoredProcedures.FunzioniComuni30
Imports LanleRix.StoredProcedures.StringheDiConnessione
Imports LanleRix.StoredProcedures.Costanti30

#End Region

Partial Public Class SP30

#Region "Variabili Private"

#End Region

#Region "SPContrattoCreaOModifica"

    ''' <summary>
    ''' Each stage runs only if ErroreFunzione is still False after the stage before, so the first
    ''' failure skips everything after it. On success ErroreFunzione is False and NumeroErrore holds
    ''' the procedure's positive return code. On failure ErroreFunzione is True and StringaErrore
    ''' explains why. The mail parameters come in blocks per event (open, assign, suspend, close)
    ''' and per recipient: a send flag, an HTML flag, a fallback subject and a fallback body. The
    ''' suspend blocks also carry the reactivation subject and body.
    ''' </summary>
    Friend Sub SPContrattoCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid, ByVal DescrizioneContratto As String, ByVal TipoContratto As Byte, ByVal DataScadenzaContratto As Date, ByVal NumeroTicketMax As Integer, ByVal NumeroTicketUsati As Integer, ByVal ConsentiRiattivazioneChiamate As Boolean, ByVal ConsentiChiamateFiglie As Boolean, ByVal InviaMailAperturaChiamataAUtente As Boolean, ByVal InviaMailAperturaChiamataAUtenteComeHTML As Boolean, ByVal TestoFallBackOggettoAperturaChiamataAUtente As String, ByVal TestoFallBackMailAperturaChiamataAUtente As String, ByVal InviaMailAperturaChiamataAGruppoSupporto As Boolean, ByVal InviaMailAperturaChiamataAGruppoSupportoComeHTML As Boolean, ByVal TestoFallBackOggettoAperturaChiamataAGruppoSupporto As String, ByVal TestoFallBackMailAperturaChiamataAGruppoSupporto As String, ByVal InviaMailAssegnazioneChiamataAUtente As Boolean, ByVal InviaMailAssegnazioneChiamataAUtenteComeHTML As Boolean, ByVal TestoFallBackOggettoAssegnazioneChiamataAUtente As String, ByVal TestoFallBackMailAssegnazioneChiamataAUtente As String, ByVal InviaMailAssegnazioneChiamataAOperatore As Boolean, ByVal InviaMailAssegnazioneChiamataAOperatoreComeHTML As Boolean, ByVal TestoFallBackOggettoAssegnazioneChiamataAOperatore As String, ByVal TestoFallBackMailAssegnazioneChiamataAOperatore As String, ByVal InviaMailSospensioneChiamataAUtente As Boolean, ByVal InviaMailSospensioneChiamataAUtenteComeHTML As Boolean, ByVal TestoFallBackOggettoSospensioneChiamataAUtente As String, ByVal TestoFallBackMailSospensioneChiamataAUtente As String, ByVal TestoFallBackOggettoRiattivazioneChiamataAUtente As String, ByVal TestoFallBackMailRiattivazioneChiamataAUtente As String, ByVal InviaMailSospensioneChiamataAOperatore As Boolean, ByVal InviaMailSospensioneChiamataAOperatoreComeHTML As Boolean, ByVal TestoFallBackOggettoSospensioneChiamataAOperatore As String, ByVal TestoFallBackMailSospensioneChiamataAOperatore As String, ByVal TestoFallBackOggettoRiattivazioneChiamataAOperatore As String, ByVal TestoFallBackMailRiattivazioneChiamataAOperatore As String, ByVal InviaMailChiusuraChiamataAUtente As Boolean, ByVal InviaMailChiusuraChiamataAUtenteComeHTML As Boolean, ByVal TestoFallBackOggettoChiusuraChiamataAUtente As String, ByVal TestoFallBackMailChiusuraChiamataAUtente As String, ByVal InviaMailChiusuraChiamataAOperatore As Boolean, ByVal InviaMailChiusuraChiamataAOperatoreComeHTML As Boolean, ByVal TestoFallBackOggettoChiusuraChiamataAOperatore As String, ByVal TestoFallBackMailChiusuraChiamataAOperatore As String, ByVal StringaFallBackFormatoNumericoPerMail As String, ByVal StringaFallBackFormatoDataPerMail As String, ByVal NoteContratto As String, ByVal DescrizionePrioritàPredefinita As String, ByVal DescrizioneCoperturaPredefinita As String)

        ' The same name is used three times: in the existence check, as the command text, and as
        ' the key for the error-description lookup. All three stay consistent only if this lookup
        ' code is correct.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPContrattoCreaOModifica).NomeOggetto
        ' Resetting these shared results matters, because otherwise a failure code from an earlier
        ' call could survive into this one.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection string is built from the server and database arguments. Creating the
        ' object does not contact the server yet.
        Dim CUlinkBO As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' If opening fails, the exception text is kept and the rest of the method is skipped.
            ' The Else branch at the end then leaves NumeroErrore at 0.
            CUlinkBO.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        ' One variable serves both commands: first the Sysobjects query, then the stored procedure
        ' call.
        Dim CULinkCMD As SqlCommand
        If Not ErroreFunzione Then

            ' This query checks whether the procedure exists in the target database before calling
            ' it. It lets a database without that procedure report a readable message instead of a
            ' SQL exception.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            CULinkCMD = New SqlCommand(StringaSQL, CUlinkBO)
            ' The name is wrapped as [dbo].[name] and passed as a parameter to object_id, so the
            ' procedure must belong to the dbo schema to be found.
            CULinkCMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' Any failure of the query is recorded and stops all later steps.
                TabellaSQL = CULinkCMD.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' A row means the procedure exists. No rows means object_id returned NULL, and
                    ' the resource message about this version is used instead.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on this connection.
                    ' SqlClient allows only one open reader per connection unless multiple active
                    ' result sets are enabled.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    ' CommandType.StoredProcedure makes the command text the procedure name.
                    ' Parameters are then bound by name, so every name added below must match the
                    ' procedure's declared parameter names. Their order does not matter.
                    CULinkCMD = New SqlCommand(NomeComando, CUlinkBO)
                    CULinkCMD.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    ' @Ritorno is an Int output parameter. After execution it holds the
                    ' procedure's result code, which decides success or failure below.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Output parameters of a variable-length type need an explicit Size, or
                    ' SqlClient rejects the command at execution. 4000 is the largest non-MAX
                    ' nvarchar length, so longer procedure messages would be cut off.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' From here on, input parameters are added. Each value is set through a lookup
                    ' by name in the collection, which reaches the same object just returned by
                    ' Add.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    ' Judging by the procedure's name, this identifier selects the contract to
                    ' create or modify. That choice is made inside the procedure, not here.
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = SIDContratto

                    NomeParametroSQL = "@DescrizioneContratto"
                    ' No Size is given for the VarChar inputs, so SqlClient infers it from each
                    ' value's length. If a string argument is Nothing, the parameter has no value
                    ' and SqlClient leaves it out of the call. The procedure then needs a default
                    ' for it, or execution fails and takes the 1001 path.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = DescrizioneContratto

                    NomeParametroSQL = "@TipoContratto"
                    ' TinyInt matches the VB Byte range 0 to 255, so any Byte value fits without
                    ' conversion errors.
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TipoContratto

                    NomeParametroSQL = "@DataScadenzaContratto"
                    ' SQL datetime starts in the year 1753. A Date earlier than that, such as the
                    ' VB default 1/1/0001, makes execution fail and is reported with code 1001.
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = DataScadenzaContratto

                    ' The maximum and used ticket counts are passed as given. Nothing here checks
                    ' that used is not above max, or that either is non-negative.
                    NomeParametroSQL = "@NumeroTicketMax"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = NumeroTicketMax

                    NomeParametroSQL = "@NumeroTicketUsati"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = NumeroTicketUsati

                    ' Booleans map to Bit: True becomes 1, False becomes 0.
                    NomeParametroSQL = "@ConsentiRiattivazioneChiamate"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = ConsentiRiattivazioneChiamate

                    NomeParametroSQL = "@ConsentiChiamateFiglie"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = ConsentiChiamateFiglie

                    ' This is the first of the per-event mail blocks. The flag turns the mail on,
                    ' the HTML flag chooses the body format, and the two texts are fallback
                    ' subject and body.
                    NomeParametroSQL = "@InviaMailAperturaChiamataAUtente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailAperturaChiamataAUtente

                    NomeParametroSQL = "@InviaMailAperturaChiamataAUtenteComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailAperturaChiamataAUtenteComeHTML

                    NomeParametroSQL = "@TestoFallBackOggettoAperturaChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoAperturaChiamataAUtente

                    NomeParametroSQL = "@TestoFallBackMailAperturaChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackMailAperturaChiamataAUtente

                    ' The same four-value pattern applies to the support-group recipient when a
                    ' call is opened.
                    NomeParametroSQL = "@InviaMailAperturaChiamataAGruppoSupporto"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailAperturaChiamataAGruppoSupporto

                    NomeParametroSQL = "@InviaMailAperturaChiamataAGruppoSupportoComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailAperturaChiamataAGruppoSupportoComeHTML

                    NomeParametroSQL = "@TestoFallBackOggettoAperturaChiamataAGruppoSupporto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoAperturaChiamataAGruppoSupporto

                    NomeParametroSQL = "@TestoFallBackMailAperturaChiamataAGruppoSupporto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackMailAperturaChiamataAGruppoSupporto

                    ' These are the assignment mails: first to the user, then to the operator.
                    NomeParametroSQL = "@InviaMailAssegnazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailAssegnazioneChiamataAUtente

                    NomeParametroSQL = "@InviaMailAssegnazioneChiamataAUtenteComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailAssegnazioneChiamataAUtenteComeHTML

                    NomeParametroSQL = "@TestoFallBackOggettoAssegnazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoAssegnazioneChiamataAUtente

                    NomeParametroSQL = "@TestoFallBackMailAssegnazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackMailAssegnazioneChiamataAUtente

                    NomeParametroSQL = "@InviaMailAssegnazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailAssegnazioneChiamataAOperatore

                    NomeParametroSQL = "@InviaMailAssegnazioneChiamataAOperatoreComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailAssegnazioneChiamataAOperatoreComeHTML

                    NomeParametroSQL = "@TestoFallBackOggettoAssegnazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoAssegnazioneChiamataAOperatore

                    NomeParametroSQL = "@TestoFallBackMailAssegnazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackMailAssegnazioneChiamataAOperatore

                    ' These are the suspension mails to the user. Unlike the other events, this
                    ' block is followed by the reactivation subject and body texts, which have no
                    ' flags of their own.
                    NomeParametroSQL = "@InviaMailSospensioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailSospensioneChiamataAUtente

                    NomeParametroSQL = "@InviaMailSospensioneChiamataAUtenteComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailSospensioneChiamataAUtenteComeHTML

                    NomeParametroSQL = "@TestoFallBackOggettoSospensioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoSospensioneChiamataAUtente

                    NomeParametroSQL = "@TestoFallBackMailSospensioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackMailSospensioneChiamataAUtente

                    ' The reactivation texts for the user are added only as fallback text. Whether
                    ' reactivation mails are sent is not controlled by any parameter in this
                    ' method.
                    NomeParametroSQL = "@TestoFallBackOggettoRiattivazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoRiattivazioneChiamataAUtente

                    NomeParametroSQL = "@TestoFallBackMailRiattivazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackMailRiattivazioneChiamataAUtente

                    ' These are the suspension mails to the operator, again followed by the
                    ' operator's reactivation texts at 262.
                    NomeParametroSQL = "@InviaMailSospensioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailSospensioneChiamataAOperatore

                    NomeParametroSQL = "@InviaMailSospensioneChiamataAOperatoreComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailSospensioneChiamataAOperatoreComeHTML

                    NomeParametroSQL = "@TestoFallBackOggettoSospensioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoSospensioneChiamataAOperatore

                    NomeParametroSQL = "@TestoFallBackMailSospensioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackMailSospensioneChiamataAOperatore

                    NomeParametroSQL = "@TestoFallBackOggettoRiattivazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoRiattivazioneChiamataAOperatore

                    NomeParametroSQL = "@TestoFallBackMailRiattivazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackMailRiattivazioneChiamataAOperatore

                    ' These are the closing mails, to the user and then to the operator, with the
                    ' same four-value pattern.
                    NomeParametroSQL = "@InviaMailChiusuraChiamataAUtente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailChiusuraChiamataAUtente

                    NomeParametroSQL = "@InviaMailChiusuraChiamataAUtenteComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailChiusuraChiamataAUtenteComeHTML

                    NomeParametroSQL = "@TestoFallBackOggettoChiusuraChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoChiusuraChiamataAUtente

                    NomeParametroSQL = "@TestoFallBackMailChiusuraChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackMailChiusuraChiamataAUtente

                    NomeParametroSQL = "@InviaMailChiusuraChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailChiusuraChiamataAOperatore

                    NomeParametroSQL = "@InviaMailChiusuraChiamataAOperatoreComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = InviaMailChiusuraChiamataAOperatoreComeHTML

                    NomeParametroSQL = "@TestoFallBackOggettoChiusuraChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoChiusuraChiamataAOperatore

                    NomeParametroSQL = "@TestoFallBackMailChiusuraChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = TestoFallBackMailChiusuraChiamataAOperatore

                    ' This parameter name is spelled Fallback with a lowercase b, unlike the VB
                    ' argument name. The string given here is what the procedure receives as its
                    ' name, so it must match the procedure's own declaration.
                    NomeParametroSQL = "@StringaFallbackFormatoNumericoPerMail"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = StringaFallBackFormatoNumericoPerMail

                    ' This is the fallback format string for dates in mails, passed as plain
                    ' VarChar text.
                    NomeParametroSQL = "@StringaFallbackFormatoDataPerMail"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = StringaFallBackFormatoDataPerMail

                    NomeParametroSQL = "@NoteContratto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = NoteContratto

                    ' The parameter name contains the accented à, which must match the procedure's
                    ' parameter name exactly.
                    NomeParametroSQL = "@DescrizionePrioritàPredefinita"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = DescrizionePrioritàPredefinita

                    ' This is the last input parameter. After it the command is complete and ready
                    ' to execute.
                    NomeParametroSQL = "@DescrizioneCoperturaPredefinita"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CULinkCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CULinkCMD.Parameters(NomeParametroSQL).Value = DescrizioneCoperturaPredefinita

                    Try
                        ' The procedure returns no result set, so ExecuteNonQuery is used. Its
                        ' outcome is read only from the output parameters.
                        CULinkCMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks a failure raised while executing the call, as opposed to a
                        ' code returned by the procedure. StringaErrore keeps the exception text
                        ' in that case.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then

                        ' The output value is an Object and is converted implicitly to Integer
                        ' when stored in NumeroErrore.
                        NumeroErrore = CULinkCMD.Parameters.Item("@Ritorno").Value
                        Try
                            ' The Try protects against a database NULL in the output string, which
                            ' cannot convert to String. In that case the message falls back to an
                            ' empty string.
                            StringaErrore = CULinkCMD.Parameters.Item("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Only a positive return code counts as success. For example, 7 gives
                        ' ErroreFunzione False, while 0 or any negative code gives True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For -1 and -2 the procedure's own @StringaErrore text is kept. Any other
                        ' code is replaced by the description looked up by command name and code,
                        ' and that includes positive success codes. For example, code 3 sets
                        ' ErroreFunzione False, and StringaErrore becomes the lookup text for this
                        ' procedure and 3. Code -2 sets ErroreFunzione True and keeps the
                        ' procedure's message.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If
            End If
            ' The connection is closed on every path that got past a successful Open, whether a
            ' later step failed or not.
            CUlinkBO.Close()
        Else
            ' This branch is reached only when Open failed. ErroreFunzione is already True here,
            ' StringaErrore holds the connection exception text, and NumeroErrore stays at its
            ' reset value of 0.
            ErroreFunzione = True
        End If

    End Sub

#End Region

End Class
