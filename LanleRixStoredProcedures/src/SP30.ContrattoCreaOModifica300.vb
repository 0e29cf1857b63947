' Runs two SQL Server stored procedures through ADO.NET and reports each outcome in status members
' of the SP30 instance instead of return values or exceptions. Both methods follow the same
' sequence: resolve the procedure name through Schema.OggettoDataBase, open a connection built by
' StringaConnessione, confirm in sysobjects that the procedure exists under dbo, then call it.
' Each call sends an @Ritorno integer and an @StringaErrore text as output parameters next to its
' inputs, and then turns @Ritorno into ErroreFunzione, NumeroErrore and StringaErrore. Both
' methods write the same instance members (NomeComando, StringaSQL, TabellaSQL, the ParametroSQL
' helpers and the three status members), so a caller must read the status after one call and
' before starting the next.
Imports System.Data.SqlClient

Partial Public Class SP30

    Friend Sub SPWorkInfoEliminaDaChiamataPropria303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Anno As Int16, ByVal Numero As Int32, ByVal Data As Date)

        ' The name looked up here serves both as the object checked in sysobjects and as the
        ' CommandText executed later, so both steps target the same procedure. The status members
        ' are reset so values from an earlier call on this instance cannot leak into this one.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPWorkInfoEliminaDaChiamataPropria).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' An open failure is recorded in the local Errore flag, not in ErroreFunzione. The outer
        ' If then skips every database step, and the final Else turns the flag into ErroreFunzione
        ' = True while StringaErrore keeps the exception text.
        Dim CnMaster As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Errore As Boolean
        Dim CmMaster As SqlCommand

        Try
            CnMaster.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then

            ' Checks that the procedure exists before calling it. The name is sent as a parameter
            ' and wrapped by QUOTENAME, so it resolves as a single identifier under [dbo]. A name
            ' over 128 characters makes QUOTENAME return NULL, object_id finds nothing, and the
            ' call is reported as not available.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

            CmMaster = New SqlCommand(StringaSQL, CnMaster)
            ' NVarChar of length 128 matches the sysname limit for SQL Server identifiers.
            CmMaster.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando

            Try
                TabellaSQL = CmMaster.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            ' If the lookup itself threw, TabellaSQL is never read, and StringaErrore carries the
            ' exception message.
            If Not ErroreFunzione Then

                With TabellaSQL

                    ' Only the presence of a row matters; no column is read. No row means this
                    ' database lacks the procedure, which is reported with the resource message
                    ' instead of letting the call fail later with a generic SQL error.
                    If .HasRows Then

                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader must be closed before the stored procedure runs on the same
                    ' connection. An open data reader blocks further commands on that connection
                    ' unless multiple active result sets are enabled.
                    .Close()

                End With

            End If

            If Not ErroreFunzione Then

                'Esecuzione della Stored Procedure.

                Try

                    ' With CommandType.StoredProcedure, SqlClient calls the procedure by name and
                    ' binds parameters by name. Each name added below must therefore match one the
                    ' procedure declares, but the order in which they are added does not matter.
                    CmMaster = New SqlCommand(NomeComando, CnMaster)
                    CmMaster.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'Parametri qui.
                    'Parametro di ritorno.
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno carries the procedure's numeric outcome. It is an output parameter,
                    ' not a return value, so the procedure has to declare it as OUTPUT.
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    'Errore.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Output strings need an explicit size. 4000 is the largest NVarChar length
                    ' short of max, and it bounds the text the procedure can send back.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametri.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    ' The SqlDbTypes mirror the VB argument types: Guid to UniqueIdentifier, Int16
                    ' to SmallInt and Int32 to Int. No range conversion is needed.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = Anno
                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = Numero
                    NomeParametroSQL = "@DataCreazione"
                    ' SqlDbType.DateTime accepts only dates from 1753 onwards. An unset Date (year
                    ' 1) therefore fails at ExecuteNonQuery and ends up in the 1001 branch below.
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = Data

                    Try

                        CmMaster.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks a failure during execution itself, such as a SQL error or a
                        ' rejected value. The mapping below is skipped, so ErroreFunzione stays
                        ' True and StringaErrore keeps the exception message.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' Output values are read only after ExecuteNonQuery succeeded. @Ritorno
                        ' becomes NumeroErrore and decides everything that follows.
                        NumeroErrore = CInt(CmMaster.Parameters("@Ritorno").Value)
                        ' If the procedure leaves @StringaErrore as NULL, CStr on DBNull throws,
                        ' and the Catch turns that into an empty string instead of an error.
                        Try
                            StringaErrore = CStr(CmMaster.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Any positive value is success; zero and every negative value are
                        ' failures. For example, @Ritorno = 3 gives ErroreFunzione = False, while
                        ' 0 or -4 gives True.
                        If NumeroErrore > 0 Then

                            ErroreFunzione = False

                        Else

                            ErroreFunzione = True

                        End If
                        ' This selection runs for successes and failures alike. Unless the code is
                        ' -1 or -2, even a positive code replaces the text the procedure returned.
                        Select Case NumeroErrore

                            ' For -1 and -2, the text the procedure wrote into @StringaErrore is
                            ' kept unchanged.
                            Case -2, -1

                                'Errore specifico passato in StringaErrore.

                            Case Else

                                ' Any other code, positive, zero or negative, is cast to
                                ' CodiciErrore30 and described by the shared helper together with
                                ' the procedure name. For example, @Ritorno = 1 leaves
                                ' ErroreFunzione False and StringaErrore set to the helper's text
                                ' for code 1.
                                StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))

                        End Select

                    End If

                End If

            End If

            ' Every path on which the open succeeded falls through to here, including the
            ' not-available and 1001 cases.
            CnMaster.Close()

        Else

            ' Reached only when Open failed. ErroreFunzione is set here because that failure was
            ' kept in the local flag, and NumeroErrore stays 0.
            ErroreFunzione = True

        End If

    End Sub

    ''' <summary>
    ''' Sends a full set of contract settings to the procedure registered under
    ''' SPContrattoCreaOModifica: identifiers, description, type, expiry, ticket counts and
    ''' permission flags. It also sends mail flags, HTML flags and fallback subject and body texts
    ''' for call events such as opening, assignment, suspension, reactivation and closing, plus
    ''' fallback number and date formats and notes. Only the parameter list and the message mapping
    ''' differ from the deletion method above.
    ''' </summary>
    Friend Sub SPContrattoCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDContratto As System.Guid, ByVal DescrizioneContratto As String, ByVal TipoContratto As Byte, ByVal DataScadenzaContratto As Date, ByVal NumeroTicketMax As Int32, ByVal NumeroTicketUsati As Int32, ByVal ConsentiRiattivazioneChiamate As Boolean, ByVal ConsentiChiamateFiglie As Boolean, ByVal InviaMailAperturaChiamataAUtente As Boolean, ByVal InviaMailAperturaChiamataAUtenteComeHTML As Boolean, ByVal TestoFallBackOggettoAperturaChiamataAUtente As String, ByVal TestoFallBackMailAperturaChiamataAUtente As String, ByVal InviaMailAssegnazioneChiamataAUtente As Boolean, ByVal InviaMailAssegnazioneChiamataAUtenteComeHTML As Boolean, ByVal TestoFallBackOggettoAssegnazioneChiamataAUtente As String, ByVal TestoFallBackMailAssegnazioneChiamataAUtente As String, ByVal InviaMailAssegnazioneChiamataAOperatore As Boolean, ByVal InviaMailAssegnazioneChiamataAOperatoreComeHTML As Boolean, ByVal TestoFallBackOggettoAssegnazioneChiamataAOperatore As String, ByVal TestoFallBackMailAssegnazioneChiamataAOperatore As String, ByVal InviaMailSospensioneChiamataAUtente As Boolean, ByVal InviaMailSospensioneChiamataAUtenteComeHTML As Boolean, ByVal TestoFallBackOggettoSospensioneChiamataAUtente As String, ByVal TestoFallBackMailSospensioneChiamataAUtente As String, ByVal TestoFallBackOggettoRiattivazioneChiamataAUtente As String, ByVal TestoFallBackMailRiattivazioneChiamataAUtente As String, ByVal InviaMailSospensioneChiamataAOperatore As Boolean, ByVal InviaMailSospensioneChiamataAOperatoreComeHTML As Boolean, ByVal TestoFallBackOggettoSospensioneChiamataAOperatore As String, ByVal TestoFallBackMailSospensioneChiamataAOperatore As String, ByVal TestoFallBackOggettoRiattivazioneChiamataAOperatore As String, ByVal TestoFallBackMailRiattivazioneChiamataAOperatore As String, ByVal InviaMailChiusuraChiamataAUtente As Boolean, ByVal InviaMailChiusuraChiamataAUtenteComeHTML As Boolean, ByVal TestoFallBackOggettoChiusuraChiamataAUtente As String, ByVal TestoFallBackMailChiusuraChiamataAUtente As String, ByVal InviaMailChiusuraChiamataAOperatore As Boolean, ByVal InviaMailChiusuraChiamataAOperatoreComeHTML As Boolean, ByVal TestoFallBackOggettoChiusuraChiamataAOperatore As String, ByVal TestoFallBackMailChiusuraChiamataAOperatore As String, ByVal StringaFallBackFormatoNumericoPerMail As String, ByVal StringaFallBackFormatoDataPerMail As String, ByVal NoteContratto As String)

        ' The status members are reset so a previous call's result cannot survive into this one.
        ' The name resolved here is both checked in sysobjects and executed below.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPContrattoCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' As above, a failed Open is held in the local Errore flag and converted to ErroreFunzione
        ' = True only in the final Else.
        Dim CnMaster As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Errore As Boolean
        Dim CmMaster As SqlCommand

        Try
            CnMaster.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then

            ' This is the same existence check as in the deletion method. If no dbo procedure with
            ' this name exists, the call is reported as not available for this version and nothing
            ' is executed.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

            CmMaster = New SqlCommand(StringaSQL, CnMaster)
            CmMaster.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando

            Try
                TabellaSQL = CmMaster.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then

                With TabellaSQL

                    If .HasRows Then

                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' Closing the reader frees the connection for the stored procedure call that
                    ' follows.
                    .Close()

                End With

            End If

            If Not ErroreFunzione Then

                'Esecuzione della Stored Procedure.

                Try

                    CmMaster = New SqlCommand(NomeComando, CnMaster)
                    CmMaster.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'Parametri qui.
                    'Parametro di ritorno.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    'Errore.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The 4000-character size bounds the message text the procedure can return.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametri.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' SIDContratto is passed in every case. The return code selects the message: 1
                    ' means created and 2 means modified.
                    CmMaster.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = SIDContratto
                    NomeParametroSQL = "@DescrizioneContratto"
                    ' VarChar parameters here get no explicit size, so SqlClient derives the size
                    ' from each value's length.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = DescrizioneContratto
                    NomeParametroSQL = "@TipoContratto"
                    ' TinyInt covers 0 to 255, the same range as the Byte argument, so this value
                    ' cannot overflow.
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TipoContratto
                    NomeParametroSQL = "@DataScadenzaContratto"
                    ' As with the date in the deletion method, a Date before 1753 is rejected by
                    ' SqlDbType.DateTime at execution and surfaces as error 1001.
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = DataScadenzaContratto
                    ' The ticket limit and used count are sent as given; nothing here compares
                    ' them.
                    NomeParametroSQL = "@NumeroTicketMax"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = NumeroTicketMax
                    NomeParametroSQL = "@NumeroTicketUsati"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = NumeroTicketUsati
                    NomeParametroSQL = "@ConsentiRiattivazioneChiamate"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = ConsentiRiattivazioneChiamate
                    NomeParametroSQL = "@ConsentiChiamateFiglie"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = ConsentiChiamateFiglie
                    ' Mail settings come in groups: a send flag, an HTML flag, then fallback
                    ' subject (Oggetto) and body (Mail) texts. The reactivation groups carry only
                    ' the two texts and have no flags of their own.
                    NomeParametroSQL = "@InviaMailAperturaChiamataAUtente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailAperturaChiamataAUtente
                    NomeParametroSQL = "@InviaMailAperturaChiamataAUtenteComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailAperturaChiamataAUtenteComeHTML
                    NomeParametroSQL = "@TestoFallBackOggettoAperturaChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoAperturaChiamataAUtente
                    NomeParametroSQL = "@TestoFallBackMailAperturaChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackMailAperturaChiamataAUtente
                    NomeParametroSQL = "@InviaMailAssegnazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailAssegnazioneChiamataAUtente
                    NomeParametroSQL = "@InviaMailAssegnazioneChiamataAUtenteComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailAssegnazioneChiamataAUtenteComeHTML
                    NomeParametroSQL = "@TestoFallBackOggettoAssegnazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoAssegnazioneChiamataAUtente
                    NomeParametroSQL = "@TestoFallBackMailAssegnazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackMailAssegnazioneChiamataAUtente
                    NomeParametroSQL = "@InviaMailAssegnazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailAssegnazioneChiamataAOperatore
                    NomeParametroSQL = "@InviaMailAssegnazioneChiamataAOperatoreComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailAssegnazioneChiamataAOperatoreComeHTML
                    NomeParametroSQL = "@TestoFallBackOggettoAssegnazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoAssegnazioneChiamataAOperatore
                    NomeParametroSQL = "@TestoFallBackMailAssegnazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackMailAssegnazioneChiamataAOperatore
                    NomeParametroSQL = "@InviaMailSospensioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailSospensioneChiamataAUtente
                    NomeParametroSQL = "@InviaMailSospensioneChiamataAUtenteComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailSospensioneChiamataAUtenteComeHTML
                    NomeParametroSQL = "@TestoFallBackOggettoSospensioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoSospensioneChiamataAUtente
                    NomeParametroSQL = "@TestoFallBackMailSospensioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackMailSospensioneChiamataAUtente
                    NomeParametroSQL = "@TestoFallBackOggettoRiattivazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoRiattivazioneChiamataAUtente
                    NomeParametroSQL = "@TestoFallBackMailRiattivazioneChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackMailRiattivazioneChiamataAUtente
                    NomeParametroSQL = "@InviaMailSospensioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailSospensioneChiamataAOperatore
                    NomeParametroSQL = "@InviaMailSospensioneChiamataAOperatoreComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailSospensioneChiamataAOperatoreComeHTML
                    NomeParametroSQL = "@TestoFallBackOggettoSospensioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoSospensioneChiamataAOperatore
                    NomeParametroSQL = "@TestoFallBackMailSospensioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackMailSospensioneChiamataAOperatore
                    NomeParametroSQL = "@TestoFallBackOggettoRiattivazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoRiattivazioneChiamataAOperatore
                    NomeParametroSQL = "@TestoFallBackMailRiattivazioneChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackMailRiattivazioneChiamataAOperatore
                    NomeParametroSQL = "@InviaMailChiusuraChiamataAUtente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailChiusuraChiamataAUtente
                    NomeParametroSQL = "@InviaMailChiusuraChiamataAUtenteComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailChiusuraChiamataAUtenteComeHTML
                    NomeParametroSQL = "@TestoFallBackOggettoChiusuraChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoChiusuraChiamataAUtente
                    NomeParametroSQL = "@TestoFallBackMailChiusuraChiamataAUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackMailChiusuraChiamataAUtente
                    NomeParametroSQL = "@InviaMailChiusuraChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailChiusuraChiamataAOperatore
                    NomeParametroSQL = "@InviaMailChiusuraChiamataAOperatoreComeHTML"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = InviaMailChiusuraChiamataAOperatoreComeHTML
                    NomeParametroSQL = "@TestoFallBackOggettoChiusuraChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackOggettoChiusuraChiamataAOperatore
                    NomeParametroSQL = "@TestoFallBackMailChiusuraChiamataAOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = TestoFallBackMailChiusuraChiamataAOperatore
                    ' The fallback number and date format strings for mails are passed through
                    ' without any check in this method.
                    NomeParametroSQL = "@StringaFallbackFormatoNumericoPerMail"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = StringaFallBackFormatoNumericoPerMail
                    NomeParametroSQL = "@StringaFallbackFormatoDataPerMail"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = StringaFallBackFormatoDataPerMail
                    NomeParametroSQL = "@NoteContratto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmMaster.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmMaster.Parameters(NomeParametroSQL).Value = NoteContratto

                    Try

                        CmMaster.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Any exception from execution, including a rejected value, sets code 1001
                        ' and skips the message mapping, so StringaErrore keeps the exception
                        ' text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' @Ritorno is read as in the deletion method, but it is mapped through a
                        ' local table of resource messages instead of the shared description
                        ' helper.
                        NumeroErrore = CInt(CmMaster.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(CmMaster.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' 1 and 2 are the success codes mapped below, and zero and every negative
                        ' code are failures.
                        If NumeroErrore > 0 Then

                            ErroreFunzione = False

                        Else

                            ErroreFunzione = True

                        End If
                        ' Worked cases: @Ritorno = 2 gives ErroreFunzione False and the modified
                        ' message. -5 gives True and the read-only organization message. 7 gives
                        ' ErroreFunzione False, yet it falls to Case Else, so StringaErrore
                        ' reports an unspecified error.
                        Select Case NumeroErrore

                            ' Text supplied by the procedure is kept only for -1 and -2.
                            Case -2, -1

                                'Errore specifico passato in StringaErrore.

                            Case 1

                                StringaErrore = My.Resources.Oggetto_creato_correttamente

                            Case 2

                                StringaErrore = My.Resources.Oggetto_modificato_correttamente

                            ' Codes -6 to -3 each map to a fixed resource message: missing object,
                            ' read-only organization, missing organization, or an operation
                            ' outside the licence terms.
                            Case -6

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                            Case -5

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -4

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -3

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else

                                ' The fallback text names the procedure and the code. For @Ritorno
                                ' = 0 and a procedure named P, the message ends with " (P [0])".
                                ' Unexpected positive codes also land here, but they still count
                                ' as success.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If

            ' Closed on every path on which Open succeeded, whatever the return code.
            CnMaster.Close()

        Else

            ' Reached only when Open failed. NumeroErrore stays 0, and StringaErrore holds the
            ' open exception's message.
            ErroreFunzione = True

        End If

    End Sub

End Class
