' Runs SQL Server stored procedures that take a chain of Organizzazione, Area, Sito, Building,
' Piano, Room and Postazione identifiers. One routine runs the delete procedure for a Postazione,
' and the other sends a full Hardware record to a create-or-modify procedure. Both follow the same
' sequence on one connection: open it, confirm through Sysobjects that the procedure exists in the
' dbo schema, build a stored-procedure command with the output parameters @Ritorno and
' @StringaErrore plus the inputs, execute it, then turn the returned code into a status and a
' message. Neither routine returns a value. Results are left in the class fields ErroreFunzione,
' NumeroErrore and StringaErrore, which the caller reads afterwards, and NomeComando, StringaSQL,
' TabellaSQL and the ParametroSQL helpers are shared working fields too, so calls on one instance
' must not overlap.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports LanleRix.Oggetti.SQL30
Imports LanleRix.Utility
Imports LanleRix.Oggetti.DataBase30
Imports LanleRix.Sicurezza.Security30

Partial Public Class SP30

#Region "Dichiarazioni Private"

    ' Stored Procedures 

    ' Stored Procedures 

    ' Variabili Comuni

#End Region

    ''' <summary>
    ''' Runs the procedure looked up under CodiceOggetto30.SPPostazioneElimina for the Postazione
    ''' identified by the given chain of parent Guids. Afterwards ErroreFunzione is False only when
    ''' the procedure returned a positive code. NumeroErrore holds that code, stays 0 when the
    ''' connection or the existence check failed, and is 1001 when execution threw; StringaErrore
    ''' holds the matching message.
    ''' </summary>
    Friend Sub SPPostazioneElimina302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid)

        ' The object name is resolved first because both the existence check and the command text
        ' below depend on it.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneElimina).NomeOggetto

        ' These fields keep their values between calls on the same instance, so they are reset
        ' here; otherwise an earlier failure would carry over into this call's result.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection string comes from StringaConnessione for the given server and database;
        ' the connection is closed at the end of the branch that runs after a successful Open.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))

        Dim ComandoSQL As SqlCommand     ' Comando SQL

        Dim ErroreConnessione As Boolean

        ' A failed Open is not rethrown: its message goes to StringaErrore, and the Else branch at
        ' the end marks the call as failed.
        Try

            ConnessioneSQL.Open()

        Catch ex As Exception

            ErroreConnessione = True
            StringaErrore = ex.Message

        End Try

        If Not ErroreConnessione Then

            ' Confirms the procedure exists before calling it. object_id yields an id only for an
            ' existing object, so Sysobjects returns a row only then, and a database without the
            ' procedure gets a resource message instead of a SQL exception.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is passed as a parameter, qualified with dbo and bracketed, so object_id
            ' looks it up in the dbo schema.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try

                TabellaSQL = ComandoSQL.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            If Not ErroreFunzione Then

                With TabellaSQL

                    ' Only the presence of a row matters and no column is read; a match also
                    ' clears any leftover StringaErrore text.
                    If .HasRows Then

                        StringaErrore = ""
                        ErroreFunzione = False


                    Else

                        ErroreFunzione = True
                        ' Missing procedure: nothing else runs, NumeroErrore stays 0 and the
                        ' message comes from the resources.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader must be closed before the next command runs, because a
                    ' SqlConnection allows only one open data reader at a time unless multiple
                    ' active result sets are enabled.
                    .Close()

                End With

            End If

            If Not ErroreFunzione Then

                Try

                    ' The command is rebuilt with the procedure name as its text and
                    ' CommandType.StoredProcedure, so SqlClient sends the parameters by name to
                    ' the procedure.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

            End If

            If Not ErroreFunzione Then

                ' @Ritorno carries the procedure's status code as an output parameter, not as the
                ' procedure's RETURN value; it is read only after execution.
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                ' An output string parameter needs an explicit size, or SqlClient rejects it at
                ' execution. 4000 is the largest non-MAX nvarchar length, so that much of the
                ' procedure's message fits.
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                ' Each location Guid goes to the procedure unchanged as a uniqueidentifier.
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDArea"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Area

                NomeParametroSQL = "@SIDSito"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Sito

                NomeParametroSQL = "@SIDBuilding"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Building

                NomeParametroSQL = "@SIDPiano"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Piano

                NomeParametroSQL = "@SIDRoom"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Room

                NomeParametroSQL = "@SIDPostazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Postazione

                Try

                    ' Any exception, including a SQL error raised inside the procedure, is caught
                    ' and reported as NumeroErrore 1001 with the exception text; the code
                    ' translation below is then skipped.
                    ComandoSQL.ExecuteNonQuery()


                Catch ex As Exception

                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message

                End Try


                If Not ErroreFunzione Then

                    ' Output parameter values are filled in only once ExecuteNonQuery has
                    ' returned, which is why this read happens only on the success path.
                    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                    Try

                        ' CStr throws on DBNull, so when the procedure leaves @StringaErrore NULL
                        ' the catch turns it into an empty message instead of an exception.
                        StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)

                    Catch ex As Exception

                        StringaErrore = ""

                    End Try

                    ' Any positive code counts as success, while zero and negative codes are
                    ' failures; for example 3 leaves ErroreFunzione False and -4 sets it True.
                    If NumeroErrore > 0 Then

                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True

                    End If

                    ' Codes -1 and -2 keep the text the procedure wrote to @StringaErrore. Every
                    ' other code, positive ones included, is replaced by the description from
                    ' FunzioniComuni30.StringaDescrizioneErrore30 for that code cast to
                    ' CodiciErrore30.
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then

                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))

                    End If

                End If

            End If

            ' Reached after every caught failure inside this branch, because each one sets
            ' ErroreFunzione instead of leaving the block.
            ConnessioneSQL.Close()

        Else

            ' Connection failure: StringaErrore already holds the Open exception message and
            ' NumeroErrore stays 0.
            ErroreFunzione = True

        End If

    End Sub

    ''' <summary>
    ''' Sends one Hardware record to the procedure looked up under
    ''' CodiceOggetto30.SPHardwareCreaOModifica. The record covers its location chain, type,
    ''' producer and model, cost centres, contract and support references, delivery and warranty
    ''' data, and system inventory. Success and failure use the same fields and rules as
    ''' SPPostazioneElimina302, but the return code is turned into a message by the Select Case
    ''' below rather than by the shared description function.
    ''' </summary>
    Friend Sub SPHardwareCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid, ByVal Hardware As Guid, ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid, ByVal ModelloHardware As Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal CentroSubSubCosto As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid, ByVal Copertura As Guid, ByVal GruppoSupporto As Guid, ByVal Fornitore As Guid, ByVal NumeroBolla As String, ByVal DataBolla As Date, ByVal DataDecorrenzaGaranzia As Date, ByVal DurataGaranziaMesi As Byte, ByVal DescrizioneHardware As String, ByVal AttivaAssistenzaHardware As Boolean, ByVal AttivaAggiornamentoAutomatico As Boolean, ByVal NomeNetBIOS As String, ByVal LoginUtente As String, ByVal NomeUtente As String, ByVal DominioWorkgroup As String, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal RAM As Long, ByVal TipoCPU As String, ByVal NumeroCPU As Byte, ByVal VelocitàCPU As Integer, ByVal IndirizzoMAC As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPV6 As String, ByVal SerialNumber As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date, ByVal PasswordBIOS As String, ByVal Matricola As String, ByVal Note As String, ByVal UUID As Guid)

        ' As in the delete routine, this name feeds both the Sysobjects check and the
        ' stored-procedure command.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ' Opened once and used for both the existence check and the procedure call.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))

        Dim ComandoSQL As SqlCommand

        Dim ErroreConnessione As Boolean

        Try

            ConnessioneSQL.Open()

        Catch ex As Exception

            ErroreConnessione = True
            StringaErrore = ex.Message

        End Try

        If Not ErroreConnessione Then

            ' Same existence check: without a matching dbo object the call ends with the resource
            ' message and NumeroErrore 0.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try

                TabellaSQL = ComandoSQL.ExecuteReader()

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

                    ' Closed before the procedure runs, since the connection cannot carry a second
                    ' command while this reader is still open.
                    .Close()

                End With

            End If

            If Not ErroreFunzione Then

                Try

                    ' From here on the command text is the procedure name, not the Sysobjects
                    ' query.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

            End If

            If Not ErroreFunzione Then

                ' The output parameters are added first, but SqlClient sends stored-procedure
                ' parameters by name, so their position in the collection does not matter.
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Organizzazione

                NomeParametroSQL = "@SIDArea"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Area

                NomeParametroSQL = "@SIDSito"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Sito

                NomeParametroSQL = "@SIDBuilding"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Building

                NomeParametroSQL = "@SIDPiano"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Piano

                NomeParametroSQL = "@SIDRoom"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Room

                NomeParametroSQL = "@SIDPostazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Postazione

                ' This Guid identifies the Hardware record. Whether the procedure created or
                ' modified it comes back in @Ritorno as 1 or 2.
                NomeParametroSQL = "@SIDHardware"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Hardware

                NomeParametroSQL = "@SIDTipoHardware"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = TipoHardware

                NomeParametroSQL = "@SIDProduttoreHardware"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = ProduttoreHardware

                NomeParametroSQL = "@SIDModelloHardware"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = ModelloHardware

                NomeParametroSQL = "@SIDCentroCosto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = CentroCosto

                NomeParametroSQL = "@SIDCentroSubCosto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = CentroSubCosto

                NomeParametroSQL = "@SIDCentroSubSubCosto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = CentroSubSubCosto

                NomeParametroSQL = "@SIDContratto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Contratto

                NomeParametroSQL = "@SIDPriorità"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Priorità

                NomeParametroSQL = "@SIDCopertura"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Copertura

                NomeParametroSQL = "@SIDGruppoSupporto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = GruppoSupporto

                NomeParametroSQL = "@SIDFornitore"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Fornitore

                ' VarChar parameters get no explicit Size, so SqlClient sizes each one from its
                ' value. Every text input goes through Trim, which strips leading and trailing
                ' spaces and turns Nothing into an empty string, so no text parameter is sent as
                ' NULL.
                NomeParametroSQL = "@NumeroBolla"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(NumeroBolla)

                ' SqlDbType.DateTime cannot hold dates before the SQL datetime minimum. A value
                ' such as an unset Date therefore fails when the command executes and ends up as
                ' NumeroErrore 1001.
                NomeParametroSQL = "@DataBolla"
                TipoParametroSQL = SqlDbType.DateTime
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = DataBolla

                NomeParametroSQL = "@DataDecorrenzaGaranzia"
                TipoParametroSQL = SqlDbType.DateTime
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = DataDecorrenzaGaranzia

                ' Byte maps directly onto TinyInt, so every month count from 0 to 255 fits.
                NomeParametroSQL = "@DurataGaranziaMesi"
                TipoParametroSQL = SqlDbType.TinyInt
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = DurataGaranziaMesi

                NomeParametroSQL = "@DescrizioneHardware"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(DescrizioneHardware)

                NomeParametroSQL = "@AttivaAssistenzaHardware"
                TipoParametroSQL = SqlDbType.Bit
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = AttivaAssistenzaHardware

                NomeParametroSQL = "@AttivaAggiornamentoAutomatico"
                TipoParametroSQL = SqlDbType.Bit
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = AttivaAggiornamentoAutomatico

                ' Empty host or OS fields are sent as empty strings after trimming, never as NULL.
                NomeParametroSQL = "@NomeNetBIOS"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(NomeNetBIOS)

                NomeParametroSQL = "@DominioWorkgroup"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(DominioWorkgroup)

                NomeParametroSQL = "@NomeSistemaOperativo"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(NomeSistemaOperativo)

                NomeParametroSQL = "@VersioneSistemaOperativo"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(VersioneSistemaOperativo)

                NomeParametroSQL = "@ServicePackSistemaOperativo"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(ServicePackSistemaOperativo)

                NomeParametroSQL = "@LinguaSistemaOperativo"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(LinguaSistemaOperativo)

                ' RAM is a Long sent as BigInt, so the full 64-bit range passes unchanged.
                NomeParametroSQL = "@RAM"
                TipoParametroSQL = SqlDbType.BigInt
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = RAM

                NomeParametroSQL = "@TipoCPU"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(TipoCPU)

                NomeParametroSQL = "@NumeroCPU"
                TipoParametroSQL = SqlDbType.TinyInt
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = NumeroCPU

                ' VelocitàCPU is an Integer, but the parameter is SmallInt, which holds only
                ' -32768 to 32767. A value outside that range fails when the command executes and
                ' is reported as NumeroErrore 1001.
                NomeParametroSQL = "@VelocitàCPU"
                TipoParametroSQL = SqlDbType.SmallInt
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = VelocitàCPU

                NomeParametroSQL = "@IndirizzoMAC"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(IndirizzoMAC)

                NomeParametroSQL = "@IndirizzoIPv4"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(IndirizzoIPv4)

                NomeParametroSQL = "@IndirizzoIPv6"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(IndirizzoIPV6)

                NomeParametroSQL = "@SerialNumber"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(SerialNumber)

                NomeParametroSQL = "@VersioneBIOS"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(VersioneBIOS)

                ' Same datetime range rule as the delivery and warranty dates above.
                NomeParametroSQL = "@DataBIOS"
                TipoParametroSQL = SqlDbType.DateTime
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = DataBIOS

                NomeParametroSQL = "@PasswordBIOS"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(PasswordBIOS)

                NomeParametroSQL = "@Matricola"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(Matricola)

                NomeParametroSQL = "@Note"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = Trim(Note)

                ' Last input parameter; as with the others, its position does not matter because
                ' parameters are bound by name.
                NomeParametroSQL = "@UUID"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = UUID

                Try

                    ' Any exception here, whether a value that cannot be converted to its SQL type
                    ' or an error inside the procedure, becomes NumeroErrore 1001 with the
                    ' exception message, and the Select Case below is skipped.
                    ComandoSQL.ExecuteNonQuery()


                Catch ex As Exception

                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message

                End Try


                If Not ErroreFunzione Then

                    ' Output values are available only now that execution has returned.
                    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                    Try

                        ' As in the delete routine, a NULL output message becomes an empty string
                        ' through the catch.
                        StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)

                    Catch ex As Exception

                        StringaErrore = ""

                    End Try

                    ' Any positive code clears ErroreFunzione, although only 1 and 2 get a
                    ' dedicated success message below.
                    If NumeroErrore > 0 Then

                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True

                    End If

                    ' Every code except -1 and -2 replaces the procedure's own text with a
                    ' resource message. -1 and -2 keep whatever @StringaErrore returned, or the
                    ' empty string if it was NULL.
                    Select Case NumeroErrore

                        ' Intentionally empty: the procedure's own message is kept as is.
                        Case -2, -1

                        ' Code 1 means the record was created and code 2 that it was modified;
                        ' both leave ErroreFunzione False.
                        Case 1
                            StringaErrore = My.Resources.Oggetto_hardware_creato_correttamente

                        Case 2
                            StringaErrore = My.Resources.Oggetto_hardware_modificato_correttamente

                        ' Codes -3 to -15 each map to one resource message naming the check that
                        ' failed, from licence and organisation state through missing related
                        ' records to the change-numbering server condition.
                        Case -15
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_degli_oggetti_hardware_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso

                        Case -14
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste

                        Case -13
                            StringaErrore = My.Resources.I_centri_di_costo_di_secondo_o_terzo_livello_non_sono_presenti

                        Case -12
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste

                        Case -11
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste

                        Case -10
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste

                        Case -9
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste

                        Case -8
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_fornitore_non_esiste

                        Case -7
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Tipo_hardware_o_produttore_o_modello_non_presenti

                        Case -6
                            StringaErrore = My.Resources.L_area_il_sito_il_building_il_piano_la_room_oppure_la_postazione_non_sono_presenti

                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                        ' Any other code, including 0 and values above 2, gets the generic
                        ' resource text followed by the procedure name and code. For example,
                        ' NomeComando "X" returning 7 appends " (X [7])" with ErroreFunzione
                        ' False, while 0 appends " (X [0])" with ErroreFunzione True.
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato + " (" + NomeComando + " [" + CStr(NumeroErrore) + "])"

                    End Select

                End If

            End If

            ' Reached after every caught failure in this branch, since each one only sets the
            ' status fields.
            ConnessioneSQL.Close()

        Else

            ' The connection never opened: the Open exception message is already in StringaErrore
            ' and NumeroErrore stays 0.
            ErroreFunzione = True

        End If

    End Sub

End Class
