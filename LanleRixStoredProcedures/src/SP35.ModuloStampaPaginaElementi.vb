' Three methods of the partial class SP35 each run one stored procedure and follow the same steps.
' Each looks up the procedure name in Schema_internal by a CodiceOggetto35 code, opens a
' connection built by StringaConnessione and checks that the procedure exists in the dbo schema.
' It then calls the procedure with two output parameters followed by the caller's inputs. Nothing
' is returned: each call resets and overwrites the shared _internal members, so the caller reads
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal right after the call
' and before the next one. One call sends an operator login; the other two send organization, form
' and page Guids, and the last also sends one element's geometry, image, font, colours and layout
' flags.
Imports LanleRix.StoredProcedures.FunzioniComuni35
Imports LanleRix.StoredProcedures.DataServiceTypes35

Partial Public Class SP35

    ''' <summary>
    ''' Calls the procedure registered under CodiceOggetto35.SPUtenteNTAggiungi with the
    ''' execution-rights flag and the operator login, and leaves the outcome in the shared error
    ''' flag, code and text members.
    ''' </summary>
    Friend Sub SPUtenteNTAggiungi350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal LoginOperatore As String)

        ' The name must be resolved first, because the existence check, the stored procedure
        ' command and the later StringaDescrizioneErrore35 lookup all read NomeComando_internal.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPUtenteNTAggiungi).NomeOggetto
        ' Resetting the flag and the code here stops a previous call's outcome from carrying over
        ' into this one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A new connection is built for each call from the server and database names, so nothing
        ' stays open between calls.
        Dim cn As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim cmd As SqlClient.SqlCommand
        Dim ErroreApertura As Boolean
        ' A failure to open is recorded in a local flag and its message is kept. The method then
        ' drops to the final Else and reports an error without trying any command.
        Try
            cn.Open()
            ErroreApertura = False
        Catch ex As Exception
            ErroreApertura = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreApertura = False Then
          'controllo della versione 
            StringaSQL_internal = "Select * from Sysobjects"
            ' The version check looks the procedure up in Sysobjects by object_id. The name goes
            ' in as a parameter, bracket-quoted with the dbo schema, so a name X is looked up as
            ' [dbo].[X].
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            cmd = New SqlClient.SqlCommand(StringaSQL_internal, cn)
            cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' If the lookup query itself throws, the error flag is set here, and both the
                ' existence test and the procedure call are skipped.
                TabellaSQL_internal = cmd.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Any row means the procedure exists in this database. No rows means it is
                    ' absent, and the error text comes from the resource string rather than from
                    ' SQL Server.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because an open data reader blocks further commands on it.
                    .Close()
                End With
            End If
            ' Each later step is guarded by ErroreFunzione_internal, so the first failure stops
            ' the chain and its message is the one reported.
            If ErroreFunzione_internal = False Then
                'apertura del comando 
                Try
                    ' Replacing the command object gives the stored procedure call an empty
                    ' parameter collection; the lookup's @NomeOggetto parameter is not carried
                    ' over.
                    cmd = New SqlClient.SqlCommand(NomeComando_internal, cn)
                    cmd.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If
            If ErroreFunzione_internal = False Then
                'definizione parametri SQL
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' The rights flag is passed through as a Bit unchanged; what it controls is
                ' decided inside the procedure.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@LoginOperatore"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The login is sent as non-Unicode VarChar with no size set, so its length follows
                ' the value passed.
                cmd.Parameters(NomeParametroSQL_internal).Value = LoginOperatore
                'esecuzione del comando
                Try
                    ' Only the output parameters are read after this call; any result set the
                    ' procedure might return is ignored.
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' The fixed code 1001 and the exception message are what the caller sees,
                    ' because ErroreFunzione_internal is now True and the output-parameter block
                    ' below is skipped.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                'controllo della riuscita della query
                If ErroreFunzione_internal = False Then
                    Try
                        ' The Object value is converted implicitly to Integer. If it cannot be
                        ' converted, for example a database null, the code becomes -1 and the
                        ' exception text is kept for now.
                        NumeroErrore_internal = cmd.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        ' This overwrites the text set just above. A value that cannot be turned
                        ' into a string falls back to empty.
                        StringaErrore_internal = cmd.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' Only a positive @Ritorno counts as success. Zero, which is also the
                    ' parameter's starting value, and every negative value are failures.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' For -1 and -2 the text from the procedure, or from the conversion failure,
                    ' is kept. Every other code, positive ones included, gets its text from
                    ' StringaDescrizioneErrore35 for this procedure name. For example, @Ritorno =
                    ' 3 gives ErroreFunzione_internal False and the looked-up text for 3, while -2
                    ' gives True and the procedure's own @StringaErrore text.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
            ' The connection is closed on this branch whichever step failed, since every failure
            ' after opening only sets flags instead of leaving the method.
            cn.Close()
        Else
            ' Reached only when the connection could not be opened. StringaErrore_internal already
            ' holds the open failure message and NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Runs the procedure registered under CodiceOggetto35.SPModuloStampaPaginaEliminaElementi,
    ''' identifying its target by the three Guids SIDOrganizzazione, SIDModuloStampa and SIDPagina
    ''' instead of by a login.
    ''' </summary>
    Friend Sub SPModuloStampaPaginaEliminaElementi350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDModuloStampa As System.Guid, ByVal SIDPagina As System.Guid)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPModuloStampaPaginaEliminaElementi).NomeOggetto
        ErroreFunzione_internal = False
        ' Because the code is reset to 0 here, a failed connection reaches the caller as code 0
        ' with ErroreFunzione_internal True.
        NumeroErrore_internal = 0

        Dim cn As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim cmd As SqlClient.SqlCommand
        Dim ErroreApertura As Boolean
        Try
            cn.Open()
            ErroreApertura = False
        Catch ex As Exception
            ErroreApertura = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreApertura = False Then
          'controllo della versione 
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            cmd = New SqlClient.SqlCommand(StringaSQL_internal, cn)
            cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = cmd.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' When the procedure is missing from this database, the method stops here with
                    ' the resource message and never attempts the call.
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
            If ErroreFunzione_internal = False Then
                'apertura del comando 
                Try
                    ' Building the command only names the procedure; no server round trip happens
                    ' until ExecuteNonQuery.
                    cmd = New SqlClient.SqlCommand(NomeComando_internal, cn)
                    cmd.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If
            If ErroreFunzione_internal = False Then
                'definizione parametri SQL
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                ' The Guids are sent as UniqueIdentifier. Guid is a value type, so these three
                ' parameters always carry a value and are never null.
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDModuloStampa"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SIDModuloStampa
                NomeParametroSQL_internal = "@SIDPagina"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SIDPagina
                'esecuzione del comando
                Try
                    ' A SQL error raised inside the procedure surfaces here as an exception and is
                    ' reported with code 1001, not through @Ritorno.
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                'controllo della riuscita della query
                If ErroreFunzione_internal = False Then
                    Try
                        NumeroErrore_internal = cmd.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        StringaErrore_internal = cmd.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' With @Ritorno = 0 the call counts as failed even though the procedure ran
                    ' without throwing.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
            ' The connection closes here after the result members have been filled, so they stay
            ' valid after the connection is gone.
            cn.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Sends one element's full description to the procedure registered under
    ''' CodiceOggetto35.SPModuloStampaPaginaCreaElemento: the same three Guids, plus a code,
    ''' position and size, resize flags, an image, font and colour settings, a format string, a row
    ''' count and a border flag.
    ''' </summary>
    Friend Sub SPModuloStampaPaginaCreaElemento350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDModuloStampa As System.Guid, ByVal SIDPagina As System.Guid, ByVal CodiceElemento As Short, ByVal ElementoTop As Integer, ByVal ElementoLeft As Integer, ByVal ElementoWidth As Integer, ByVal ElementoHeight As Integer, ByVal ResizableNS As Boolean, ByVal ResizableWE As Boolean, ByVal ImageElemento() As Byte, ByVal FontName As String, ByVal FontSize As Byte, ByVal ForeColor As Integer, ByVal ForeColorTransparent As Boolean, ByVal BackColor As Integer, ByVal BackColorTransparent As Boolean, ByVal FontBold As Boolean, ByVal FontItalic As Boolean, ByVal FontUnderline As Boolean, ByVal FontHorizontalAlignment As Byte, ByVal FontVerticalAlignment As Byte, ByVal FontFormatString As String, ByVal RigheElemento As Byte, ByVal Border As Boolean)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPModuloStampaPaginaCreaElemento).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim cn As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim cmd As SqlClient.SqlCommand
        Dim ErroreApertura As Boolean
        Try
            cn.Open()
            ErroreApertura = False
        Catch ex As Exception
            ErroreApertura = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreApertura = False Then
          'controllo della versione 
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            cmd = New SqlClient.SqlCommand(StringaSQL_internal, cn)
            cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = cmd.ExecuteReader()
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
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                'apertura del comando 
                Try
                    cmd = New SqlClient.SqlCommand(NomeComando_internal, cn)
                    cmd.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If
            If ErroreFunzione_internal = False Then
                'definizione parametri SQL
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDModuloStampa"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SIDModuloStampa
                NomeParametroSQL_internal = "@SIDPagina"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = SIDPagina
                ' Parameter types follow the Visual Basic types: Short goes as SmallInt, Integer
                ' as Int, Byte as TinyInt and Boolean as Bit. Each value therefore already fits
                ' its SQL range; for example, Byte's 0 to 255 matches TinyInt.
                NomeParametroSQL_internal = "@CodiceElemento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = CodiceElemento
                ' Position and size go as four separate Int values, in the order top, left, width,
                ' height; the procedure binds them by name, not by position.
                NomeParametroSQL_internal = "@ElementoTop"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = ElementoTop
                NomeParametroSQL_internal = "@ElementoLeft"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = ElementoLeft
                NomeParametroSQL_internal = "@ElementoWidth"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = ElementoWidth
                NomeParametroSQL_internal = "@ElementoHeight"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = ElementoHeight
                ' Each of the two resize flags is sent as its own Bit, one for the vertical
                ' direction and one for the horizontal, as their names show.
                NomeParametroSQL_internal = "@ResizableNS"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = ResizableNS
                NomeParametroSQL_internal = "@ResizableWE"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = ResizableWE
                ' The byte array is sent with the Image type. A Nothing array leaves the parameter
                ' without a value, which SqlClient treats as not supplied rather than as a
                ' database null.
                NomeParametroSQL_internal = "@ImageElemento"
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = ImageElemento
                ' FontName and FontFormatString are VarChar with no size set, so each one's length
                ' is inferred from the value at call time.
                NomeParametroSQL_internal = "@FontName"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = FontName
                NomeParametroSQL_internal = "@FontSize"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = FontSize
                ' Each colour is an Int paired with its own transparency Bit, so the two settings
                ' travel independently.
                NomeParametroSQL_internal = "@ForeColor"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = ForeColor
                NomeParametroSQL_internal = "@ForeColorTransparent"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = ForeColorTransparent
                NomeParametroSQL_internal = "@BackColor"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = BackColor
                NomeParametroSQL_internal = "@BackColorTransparent"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = BackColorTransparent
                NomeParametroSQL_internal = "@FontBold"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = FontBold
                NomeParametroSQL_internal = "@FontItalic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = FontItalic
                NomeParametroSQL_internal = "@FontUnderline"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = FontUnderline
                ' The alignment codes and RigheElemento are passed through as TinyInt without any
                ' range check beyond the Byte type.
                NomeParametroSQL_internal = "@FontHorizontalAlignment"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = FontHorizontalAlignment
                NomeParametroSQL_internal = "@FontVerticalAlignment"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = FontVerticalAlignment
                NomeParametroSQL_internal = "@FontFormatString"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = FontFormatString
                NomeParametroSQL_internal = "@RigheElemento"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = RigheElemento
                NomeParametroSQL_internal = "@Border"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cmd.Parameters(NomeParametroSQL_internal).Value = Border
                'esecuzione del comando
                Try
                    ' Execution and result handling match the other two methods exactly, so any
                    ' change to the success or error rules must be made in all three to keep
                    ' callers' checks consistent.
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                'controllo della riuscita della query
                If ErroreFunzione_internal = False Then
                    Try
                        NumeroErrore_internal = cmd.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        StringaErrore_internal = cmd.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' A positive @Ritorno is the only success case here too; zero or a negative
                    ' value sets ErroreFunzione_internal True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
            ' The connection is closed only on the branch where it opened; the element data is not
            ' kept after the call.
            cn.Close()
        Else
            ' The connection never opened, so no existence check or call took place and only the
            ' open failure message is reported.
            ErroreFunzione_internal = True
        End If
    End Sub
End Class
