' Builds the display text for a call's change log, from a SQL Server database reached through the
' connection string that LogiXSP_internal.StringaConnessione gives for NomeServer_internal and
' NomeDatabase_internal. RecuperaStringaHTMLModificaChiamata350 reads every changed-field row of
' one modification and turns each into an HTML list item through NomeCampoChiamataModificato350.
' RecuperaStringaHTMLWorkinfoChiamata350 formats a note the same way. The remaining functions turn
' a GUID held as text into a readable description. Each function opens its own connection and
' closes it before returning, and on a database error most of them return the exception message in
' place of the description.
Imports System.Data.SqlClient
Imports System.Net
Imports System.Resources

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware

Partial Public Class FormLogModifiche

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns an HTML fragment for one modification: a header with the date and the operator, then
    ''' one list item per row of StoricoChiamateLogModificheValori that matches all five key values.
    ''' Failures are never raised to the caller. A connection or query error yields only the header.
    ''' </summary>
    Private Function RecuperaStringaHTMLModificaChiamata350(ByVal SIDOrganizzazione As Guid,
                                                            ByVal SIDTipoChiamata As Guid,
                                                            ByVal AnnoRiferimento As Int16,
                                                            ByVal NumeroChiamata As Integer,
                                                            ByVal ProgressivoModifica As Integer,
                                                            ByVal DataModifica As Date,
                                                            ByVal OperatoreModifica As String) As String

        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing

        Dim Errore As Boolean
        Dim MessaggioErrore As String
        Dim StringaSQL As String

        Dim CodiceCampoModificato As CodiceCampoModificatoInChiamata350
        Dim ValoreIntero As Integer
        Dim ValoreNomeSIDVecchio As String
        Dim ValoreNomeSIDNuovo As String
        Dim ValoreStringaVecchio As String
        Dim ValoreStringaNuovo As String
        Dim ValoreDataVecchio As Date
        Dim ValoreDataNuovo As Date

        Dim StringaHTML As String
        Dim SwNullo1 As Boolean
        Dim SwNullo2 As Boolean

        StringaHTML = ""

        ' The header is built before the database is touched, so it is what comes back when the
        ' connection or the query fails.
        StringaHTML = StringaHTML & "<br /><font size=""2"" face=""verdana"" color=""black"">"

        StringaHTML = StringaHTML & "<b>" & Format(DataModifica, FormatoDataOraLunga_internal) & "</b>"

        ' Only the operator name is HTML-encoded here; the resource text and the formatted date
        ' are inserted as they are.
        StringaHTML = StringaHTML & "&nbsp;(" _
                                  & My.Resources.Modifica_fatta_da _
                                  & " <b>" & WebUtility.HtmlEncode(OperatoreModifica) & "</b>)<br /><br />"

        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal,
                                                                              NomeDatabase_internal))
        ' A failed Open leaves Errore set and returns the header alone, so the caller gets no sign
        ' that the list of changes is missing. MessaggioErrore is filled but never used.
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Errore Then Return StringaHTML

        ' The column order here must match the ordinal reads in the loop below: 0 the field code,
        ' 1 and 3 the old and new raw SIDs, 2 and 4 their login names from suser_sname, 5 and 6
        ' the old and new strings, 7 and 8 the old and new dates.
        StringaSQL = "Select CodiceCampoModificato, ValoreSIDVecchio, suser_sname(ValoreSIDVecchio), ValoreSIDNuovo, suser_sname(ValoreSIDNuovo),"
        StringaSQL = StringaSQL & _
                     " ValoreStringaVecchio, ValoreStringaNuovo, ValoreDataVecchio, ValoreDataNuovo"
        StringaSQL = StringaSQL & _
                     " from StoricoChiamateLogModificheValori"
        StringaSQL = StringaSQL & _
                     " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaSQL = StringaSQL & _
                     "   and SIDTipoChiamata = @SIDTipoChiamata"
        StringaSQL = StringaSQL & _
                     "   and AnnoRiferimento = @AnnoRiferimento"
        StringaSQL = StringaSQL & _
                     "   and NumeroChiamata = @NumeroChiamata"
        StringaSQL = StringaSQL & _
                     "   and ProgressivoModifica = @ProgressivoModifica"

        ' All five key values are passed as parameters, so none of them is concatenated into the
        ' SQL text.
        ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
        ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        ComandoDB.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        ComandoDB.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        ComandoDB.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        ComandoDB.Parameters.AddWithValue("@ProgressivoModifica", ProgressivoModifica)

        Try
            SqlDR = ComandoDB.ExecuteReader()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        ' The connection is already open at this point, so it is closed before returning the
        ' header alone.
        If Errore Then
            ConnessioneDB.Close()
            Return StringaHTML
        End If

        With SqlDR

            ' When no rows match, no <ul> is written and the result is only the header.
            If .HasRows Then

                StringaHTML = StringaHTML &
                              "<font size=""2"" face=""verdana""><ul>"

                Do While .Read()

                    ' ValoreIntero is a column cursor that is reset for each row and advanced
                    ' after each column. Trace: 0 for the code, 1 for the old SID, 2 for its name,
                    ' 3 for the new SID, 4 for its name, 5 and 6 for the strings, and 7 and 8 for
                    ' the dates.
                    ValoreIntero = 0
                    ' The smallint column is read with GetInt16 and widened into the
                    ' CodiceCampoModificatoInChiamata350 enumeration. A NULL code would throw
                    ' here, outside any Try.
                    CodiceCampoModificato = .GetInt16(ValoreIntero) : ValoreIntero += 1 'CodiceCampoModificato

                    SwNullo1 = False
                    ' The raw SID column is used only to detect NULL. For a NULL, GetValue returns
                    ' DBNull.Value, and the cast to Byte() throws, which sets SwNullo1.
                    Try
                        Dim Prova As Byte() = CType(.GetValue(ValoreIntero), Byte())
                    Catch
                        SwNullo1 = True
                    End Try
                    ValoreIntero += 1
                    ' When the raw SID is NULL, the login name column is skipped and
                    ' StringaNulla_internal stands in for it. The cursor still moves past both
                    ' columns.
                    If SwNullo1 Then
                        ValoreNomeSIDVecchio = StringaNulla_internal
                    Else
                        ' A non-NULL SID can still give a NULL from suser_sname when no login
                        ' matches it. GetString then throws, and OperatoreNullo_internal is used,
                        ' which keeps "no value" apart from "unknown login".
                        Try
                            ValoreNomeSIDVecchio = .GetString(ValoreIntero).Trim 'suser_sname(ValoreSIDVecchio)
                        Catch
                            ValoreNomeSIDVecchio = OperatoreNullo_internal
                        End Try
                    End If
                    ValoreIntero += 1

                    SwNullo2 = False
                    Try
                        ' Same NULL check as above, applied to the new SID in column 3.
                        Dim Prova As Byte() = CType(.GetValue(ValoreIntero), Byte())
                    Catch
                        SwNullo2 = True
                    End Try
                    ValoreIntero += 1
                    If SwNullo2 Then
                        ValoreNomeSIDNuovo = StringaNulla_internal
                    Else
                        Try
                            ValoreNomeSIDNuovo = .GetString(ValoreIntero).Trim 'suser_sname(ValoreSIDNuovo)
                        Catch
                            ValoreNomeSIDNuovo = OperatoreNullo_internal
                        End Try
                    End If
                    ValoreIntero += 1

                    ' A NULL string (GetString throws) and a string that is blank after Trim both
                    ' become StringaNulla_internal, so NomeCampoChiamataModificato350 sees the two
                    ' cases as one value.
                    Try
                        ValoreStringaVecchio = .GetString(ValoreIntero).Trim 'ValoreStringaVecchio
                        If ValoreStringaVecchio = "" Then ValoreStringaVecchio = StringaNulla_internal
                    Catch
                        ValoreStringaVecchio = StringaNulla_internal
                    End Try
                    ValoreIntero += 1

                    Try
                        ValoreStringaNuovo = .GetString(ValoreIntero).Trim 'ValoreStringaNuovo
                        If ValoreStringaNuovo = "" Then ValoreStringaNuovo = StringaNulla_internal
                    Catch
                        ValoreStringaNuovo = StringaNulla_internal
                    End Try
                    ValoreIntero += 1

                    ' A NULL date (GetDateTime throws) and a date equal to DATA_DUMMY both become
                    ' SqlDateTime.MinValue, so the formatting function has a single marker for "no
                    ' date".
                    Try
                        ValoreDataVecchio = .GetDateTime(ValoreIntero) 'ValoreDataVecchio
                        If ValoreDataVecchio = DATA_DUMMY Then ValoreDataVecchio = CType(Data.SqlTypes.SqlDateTime.MinValue, DateTime)
                    Catch
                        ValoreDataVecchio = CType(Data.SqlTypes.SqlDateTime.MinValue, DateTime)
                    End Try
                    ValoreIntero += 1

                    Try
                        ValoreDataNuovo = .GetDateTime(ValoreIntero) 'ValoreDataNuovo
                        If ValoreDataNuovo = DATA_DUMMY Then ValoreDataNuovo = CType(Data.SqlTypes.SqlDateTime.MinValue, DateTime)
                    Catch
                        ValoreDataNuovo = CType(Data.SqlTypes.SqlDateTime.MinValue, DateTime)
                    End Try

                    ' Each row adds exactly one list item. The item text comes from
                    ' NomeCampoChiamataModificato350 and is not HTML-encoded here.
                    StringaHTML = StringaHTML &
                                  "<li>" &
                                  NomeCampoChiamataModificato350(CodiceCampoModificato,
                                                                 ValoreNomeSIDVecchio,
                                                                 ValoreNomeSIDNuovo,
                                                                 ValoreStringaVecchio,
                                                                 ValoreStringaNuovo,
                                                                 ValoreDataVecchio,
                                                                 ValoreDataNuovo) &
                                  "</li>"

                Loop

                StringaHTML = StringaHTML &
                              "</ul>"

            End If

            ' The reader is closed before the connection. Both are closed only on this path,
            ' because the earlier error paths never open a reader.
            .Close()

        End With

        ConnessioneDB.Close()

        Return StringaHTML

    End Function

    ''' <summary>
    ''' Formats one note as HTML: a bold date, a public or private label, the author, then the note
    ''' text as a single italic list item. It does not touch the database.
    ''' </summary>
    Public Function RecuperaStringaHTMLWorkinfoChiamata350(ByVal DataCreazione As Date,
                                                           ByVal TestoWorkinfo As String,
                                                           ByVal SwPublic As Boolean,
                                                           ByVal OperatoreCreazione As String) As String

        Dim StringaHTML As String
        Dim Swpublic1 As Boolean = True

        StringaHTML = ""

        ' Swpublic1 is always True, so this Select Case is a two-way branch on SwPublic. The two
        ' branches differ only in the resource label, Nota_pubblica or Nota_privata.
        Select Case SwPublic
            Case Swpublic1

                StringaHTML = StringaHTML &
                              "<font size=""2"" face=""verdana"" color=""black"">"

                StringaHTML = StringaHTML & "<b>" & Format(DataCreazione, FormatoDataOraLunga_internal) & "</b>"
                StringaHTML = StringaHTML & "&nbsp;(" & My.Resources.Nota_pubblica
                ' Both the author and the note text are HTML-encoded, so markup typed into a note
                ' shows up as text.
                StringaHTML = StringaHTML & "&nbsp" & My.Resources.Inserita_da.ToLower & " <b>" & WebUtility.HtmlEncode(OperatoreCreazione) & "</b>)<br /><br />"

                StringaHTML = StringaHTML &
                              "<font size=""2"" face=""verdana""><ul>"

                StringaHTML = StringaHTML & "<li><i>" & WebUtility.HtmlEncode(TestoWorkinfo) & "</i></li>"

            Case False

                StringaHTML = StringaHTML &
                              "<font size=""2"" face=""verdana"" color=""black"">"

                StringaHTML = StringaHTML & "<b>" & Format(DataCreazione, FormatoDataOraLunga_internal) & "</b>"
                StringaHTML = StringaHTML & "&nbsp;(" & My.Resources.Nota_privata
                StringaHTML = StringaHTML & "&nbsp" & My.Resources.Inserita_da.ToLower & " <b>" & WebUtility.HtmlEncode(OperatoreCreazione) & "</b>)<br /><br />"

                StringaHTML = StringaHTML &
                              "<font size=""2"" face=""verdana""><ul>"

                StringaHTML = StringaHTML & "<li><i>" & WebUtility.HtmlEncode(TestoWorkinfo) & "</i></li>"

        End Select

        ' The closing </ul> is added after the Select Case, which gives it a single place shared
        ' by both branches.
        StringaHTML = StringaHTML &
                      "</ul>"

        Return StringaHTML


    End Function

    ''' <summary>
    ''' Returns the extended description of one hardware item by delegating to an Icone instance. No
    ''' database code runs here.
    ''' </summary>
    Public Function RecuperaStringaHardware(ByVal Organizzazione As Guid,
                                            ByVal StringaSIDHardware As String) As String

        Dim Oggetto As New Icone
        ' New Guid throws FormatException when the text is not a GUID. Nothing here catches it, so
        ' it reaches the caller.
        Dim SIDHardware As New Guid(StringaSIDHardware)


        ' The result is read from StringaHardwareCorrente on the same Icone object after this
        ' call, so the call must run first.
        Oggetto.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal,
                                                              NomeDatabase_internal,
                                                              Organizzazione,
                                                              SIDHardware)

        Return Oggetto.StringaHardwareCorrente

    End Function

    ''' <summary>
    ''' Works out which kind of object a GUID refers to by trying three tables in a fixed order
    ''' (Hardware, Postazioni, SEGruppiDiServiziServiziEnterprise) within the organisation. It
    ''' returns the description of the first match, Oggetto_non_trovato when there is none, or an
    ''' exception message on a database error.
    ''' </summary>
    Public Function RecuperaStringaOggettoChiamata(ByVal SIDOrganizzazione As Guid,
                                                   ByVal StringaSIDOggetto As String) As String

        Dim Risposta As String = ""

        Dim SIDOggetto As New Guid(StringaSIDOggetto)
        ' GUID_NULLO is the "not found" marker for each lookup. A lookup that finds no row leaves
        ' its variable at this value, and that sends control on to the next table.
        Dim SIDHardware As Guid = GUID_NULLO
        Dim SIDPostazione As Guid = GUID_NULLO
        Dim SIDServizioEnterprise As Guid = GUID_NULLO

        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String

        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal,
                                                                              NomeDatabase_internal))

        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        ' Unlike the HTML builders, this function returns the exception text as its result, so the
        ' caller cannot tell an error apart from a description.
        If Errore Then Return MessaggioErrore

        StringaSQL = "Select SIDHardware"
        StringaSQL = StringaSQL & _
                     " from Hardware"
        StringaSQL = StringaSQL & _
                     " where SIDOrganizzazione = @SIDOrganizzazione" & _
                     "   and SIDHardware = @SIDOggetto"

        ' A single connection serves all three queries. Each query gets a new SqlCommand but keeps
        ' the same two parameter names.
        ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
        ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        ComandoDB.Parameters.AddWithValue("@SIDOggetto", SIDOggetto)

        Try
            SqlDR = ComandoDB.ExecuteReader()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Errore Then
            ConnessioneDB.Close()
            Return MessaggioErrore
        End If

        With SqlDR

            ' Only the first row is read. With SIDHardware in the WHERE clause, any row that
            ' matches carries the searched GUID.
            If .HasRows Then

                .Read()
                SIDHardware = .GetGuid(0) 'SIDHardware

            End If

            ' The reader must be closed before the next ExecuteReader runs on this connection.
            ' SqlConnection allows only one open data reader at a time unless multiple active
            ' result sets are enabled.
            .Close()

        End With

        ' This is the cascade. Hardware wins over a workstation, and a workstation wins over an
        ' enterprise service. Each later query runs only if every earlier one found nothing.
        If SIDHardware = GUID_NULLO Then

            StringaSQL = "Select SIDPostazione"
            StringaSQL = StringaSQL & _
                         " from Postazioni"
            StringaSQL = StringaSQL & _
                         " where SIDOrganizzazione = @SIDOrganizzazione" & _
                         "   and SIDPostazione = @SIDOggetto"

            ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoDB.Parameters.AddWithValue("@SIDOggetto", SIDOggetto)

            Try
                SqlDR = ComandoDB.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            If Errore Then
                ConnessioneDB.Close()
                Return MessaggioErrore
            End If

            With SqlDR

                If .HasRows Then

                    .Read()
                    SIDPostazione = .GetGuid(0) 'SIDPostazione

                End If

                .Close()

            End With

            If SIDPostazione = GUID_NULLO Then

                StringaSQL = "Select SIDServizioEnterprise"
                StringaSQL = StringaSQL & _
                             " from SEGruppiDiServiziServiziEnterprise"
                StringaSQL = StringaSQL & _
                             " where SIDOrganizzazione = @SIDOrganizzazione" & _
                             "   and SIDServizioEnterprise = @SIDOggetto"

                ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
                ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoDB.Parameters.AddWithValue("@SIDOggetto", SIDOggetto)

                Try
                    SqlDR = ComandoDB.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try
                If Errore Then
                    ConnessioneDB.Close()
                    Return MessaggioErrore
                End If

                With SqlDR

                    If .HasRows Then

                        .Read()
                        SIDServizioEnterprise = .GetGuid(0) 'SIDServizioEnterprise

                    End If

                    .Close()

                End With

                ' Reached only when all three tables lack the GUID, so the localized "object not
                ' found" text is returned.
                If SIDServizioEnterprise = GUID_NULLO Then

                    Risposta = My.Resources.Oggetto_non_trovato

                Else

                    ' The description comes from ModuliComuni_internal, which gets the server and
                    ' database names and not this open connection.
                    Risposta = ModuliComuni_internal.LeggiDescrizioneServizioEnterprise(NomeServer_internal,
                                                                                        NomeDatabase_internal,
                                                                                        SIDOrganizzazione,
                                                                                        SIDServizioEnterprise)
                End If

            Else

                Risposta = ModuliComuni_internal.LeggiDescrizionePostazione(NomeServer_internal,
                                                                            NomeDatabase_internal,
                                                                            SIDOrganizzazione,
                                                                            SIDPostazione)
            End If

        Else

            ' A hardware match uses ModuliComuni_internal.StringaDescrizioneHardwareEstesa here,
            ' not the Icone path that RecuperaStringaHardware uses.
            Risposta = ModuliComuni_internal.StringaDescrizioneHardwareEstesa(NomeServer_internal,
                                                                              NomeDatabase_internal,
                                                                              SIDOrganizzazione,
                                                                              SIDHardware)
        End If

        ' The connection is closed only after the helper call, so it stays open while
        ' ModuliComuni_internal does its own lookup.
        ConnessioneDB.Close()

        Return Risposta

    End Function

    ''' <summary>
    ''' Returns the trimmed DescrizioneContratto for a contract GUID in the organisation. It returns
    ''' "" when no row matches and the exception message when opening or querying fails.
    ''' </summary>
    Public Function RecuperaDescrizioneContratto(ByVal Organizzazione As Guid,
                                                 ByVal StringaSIDContratto As String) As String

        Dim Risposta As String = ""

        ' The GUID is parsed outside any Try, so malformed text throws to the caller before any
        ' connection is made.
        Dim SIDContratto As New Guid(StringaSIDContratto)

        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing
        Dim Errore As Boolean
        ' ErroreSuListino tracks only a query failure. Unlike the open-failure path, that path
        ' keeps going so the connection is still closed at the end.
        Dim ErroreSuListino As Boolean
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String

        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal,
                                                                              NomeDatabase_internal))

        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Errore Then Return MessaggioErrore

        StringaSQL = "Select DescrizioneContratto"
        StringaSQL = StringaSQL & _
                     " from Contratti"
        StringaSQL = StringaSQL & _
                     " where SIDOrganizzazione = @SIDOrganizzazione" & _
                     "   and SIDContratto = @SIDContratto"

        ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
        ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
        ComandoDB.Parameters.AddWithValue("@SIDContratto", SIDContratto)

        Try
            SqlDR = ComandoDB.ExecuteReader()
        Catch ex As Exception
            ErroreSuListino = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreSuListino Then

            With SqlDR

                ' No matching row leaves Risposta at "", so the caller gets an empty description
                ' and no error text.
                If .HasRows Then

                    .Read()
                    ' Trim removes padding that a fixed-width column may keep. A NULL description
                    ' would make GetString throw, and that is not caught here.
                    Risposta = Trim(.GetString(0)) 'DescrizioneContratto

                End If

                .Close()

            End With

        Else

            ' On a query failure the exception message is returned as if it were the description.
            Risposta = MessaggioErrore

        End If

        ConnessioneDB.Close()

        Return Risposta

    End Function

    Public Function RecuperaDescrizionePriorità(ByVal Organizzazione As Guid,
                                                ByVal StringaSIDPriorità As String) As String

        Dim Risposta As String = ""

        Dim SIDPriorità As New Guid(StringaSIDPriorità)

        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim ErroreSuListino As Boolean
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String

        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal,
                                                                              NomeDatabase_internal))

        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Errore Then Return MessaggioErrore

        StringaSQL = "Select DescrizionePriorità"
        StringaSQL = StringaSQL & _
                     " from ContrattiTipiPriorità"
        StringaSQL = StringaSQL & _
                     " where SIDOrganizzazione = @SIDOrganizzazione" & _
                     "   and SIDPriorità = @SIDPriorita"

        ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
        ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
        ComandoDB.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)

        Try
            SqlDR = ComandoDB.ExecuteReader()
        Catch ex As Exception
            ErroreSuListino = True
            MessaggioErrore = ex.Message

        End Try

        If Not ErroreSuListino Then

            With SqlDR

                If .HasRows Then

                    .Read()
                    Risposta = Trim(.GetString(0)) 'DescrizionePriorità

                End If

                .Close()

            End With

        Else

            Risposta = MessaggioErrore

        End If

        ConnessioneDB.Close()

        Return Risposta

    End Function

    ''' <summary>
    ''' Same flow as RecuperaDescrizioneContratto, run against ContrattiTipiCopertura for
    ''' SIDCopertura. It returns "" when nothing matches and the exception text when a query or open
    ''' error occurs.
    ''' </summary>
    Public Function RecuperaDescrizioneCopertura(ByVal Organizzazione As Guid,
                                                 ByVal StringaSIDCopertura As String) As String

        Dim Risposta As String = ""

        Dim SIDCopertura As New Guid(StringaSIDCopertura)

        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim ErroreSuListino As Boolean
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String

        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal,
                                                                              NomeDatabase_internal))

        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Errore Then Return MessaggioErrore

        StringaSQL = "Select DescrizioneCopertura"
        StringaSQL = StringaSQL & _
                     " from ContrattiTipiCopertura"
        StringaSQL = StringaSQL & _
                     " where SIDOrganizzazione = @SIDOrganizzazione" & _
                     "   and SIDCopertura = @SIDCopertura"

        ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
        ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
        ComandoDB.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)

        Try
            SqlDR = ComandoDB.ExecuteReader()
        Catch ex As Exception
            ErroreSuListino = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreSuListino Then

            With SqlDR

                If .HasRows Then

                    .Read()
                    Risposta = Trim(.GetString(0)) 'DescrizioneCopertura

                End If

                .Close()

            End With

        Else

            Risposta = MessaggioErrore

        End If

        ConnessioneDB.Close()

        Return Risposta

    End Function

    ''' <summary>
    ''' Returns the fault description for a GUID. GUID_SISTEMA is answered from a resource without a
    ''' database call, and any other GUID is looked up in TipiGuasto.
    ''' </summary>
    Public Function RecuperaDescrizioneGuasto(ByVal Organizzazione As Guid,
                                              ByVal StringaSIDGuasto As String) As String

        Dim Risposta As String = ""

        Dim SIDGuasto As New Guid(StringaSIDGuasto)

        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim ErroreSuListino As Boolean
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String

        ' When the GUID equals GUID_SISTEMA, the localized Guasto_non_definito text is returned,
        ' and the connection is never created.
        If SIDGuasto = GUID_SISTEMA Then

            Risposta = My.Resources.Guasto_non_definito

        Else

            ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal,
                                                                                  NomeDatabase_internal))

            Try
                ConnessioneDB.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            ' Returning here is safe because the connection never opened, so there is nothing to
            ' close.
            If Errore Then Return MessaggioErrore

            StringaSQL = "Select DescrizioneGuasto"
            StringaSQL = StringaSQL & _
                         " from TipiGuasto"
            StringaSQL = StringaSQL & _
                         " where SIDOrganizzazione = @SIDOrganizzazione" & _
                         "   and SIDGuasto = @SIDGuasto"

            ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            ComandoDB.Parameters.AddWithValue("@SIDGuasto", SIDGuasto)

            Try
                SqlDR = ComandoDB.ExecuteReader()
            Catch ex As Exception
                ErroreSuListino = True
                MessaggioErrore = ex.Message
            End Try

            If Not ErroreSuListino Then

                With SqlDR

                    If .HasRows Then

                        .Read()
                        Risposta = Trim(.GetString(0)) 'DescrizioneGuasto

                    End If

                    .Close()

                End With

            Else

                Risposta = MessaggioErrore

            End If

            ' The connection is closed only inside the Else branch, since only that branch creates
            ' it.
            ConnessioneDB.Close()

        End If

        Return Risposta

    End Function

    ''' <summary>
    ''' Returns the first-level problem type description. It catches GUID parse errors, which the
    ''' contract, priority, coverage and fault functions do not, and returns the parse message as
    ''' the result.
    ''' </summary>
    Public Function RecuperaDescrizioneTipoProblema1(ByVal SIDOrganizzazione As Guid,
                                                     ByVal StringaSIDTipoProblema1 As String) As String

        Dim Risposta As String = ""

        Dim SIDTipoProblema1 As Guid

        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String

        ' A malformed string yields the FormatException message instead of an exception, so this
        ' function, unlike the contract and fault lookups, does not throw on bad text.
        Try
            SIDTipoProblema1 = New Guid(StringaSIDTipoProblema1)
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Errore Then Return MessaggioErrore

        ' GUID_SISTEMA maps to the resource text for an undefined first-level problem type, and no
        ' query runs.
        If SIDTipoProblema1 = GUID_SISTEMA Then

            Risposta = My.Resources.Tipo_di_problema_di_primo_livello_non_definito

        Else

            ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal,
                                                                                  NomeDatabase_internal))

            Try
                ConnessioneDB.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            If Errore Then Return MessaggioErrore

            StringaSQL = "Select DescrizioneTipoProblema1"
            StringaSQL = StringaSQL & _
                         " from TipiProblema1"
            StringaSQL = StringaSQL & _
                         " where SIDOrganizzazione = @SIDOrganizzazione" & _
                         "   and SIDTipoProblema1 = @SIDTipoProblema1"

            ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoDB.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)

            Try
                SqlDR = ComandoDB.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            ' A query failure here closes the connection and returns right away, rather than using
            ' a second flag as the contract-style functions do. The result is the same: the
            ' message is returned and the connection is closed.
            If Errore Then
                ConnessioneDB.Close()
                Return MessaggioErrore
            End If

            With SqlDR

                ' No matching row leaves Risposta at "".
                If .HasRows Then

                    .Read()
                    Risposta = Trim(.GetString(0)) 'DescrizioneTipoProblema1

                End If

                .Close()

            End With

            ConnessioneDB.Close()

        End If

        Return Risposta

    End Function


    ''' <summary>
    ''' Same flow as RecuperaDescrizioneTipoProblema1, applied to TipiProblema2 and its own resource
    ''' text for an undefined second-level type.
    ''' </summary>
    Public Function RecuperaDescrizioneTipoProblema2(ByVal SIDOrganizzazione As Guid,
                                                     ByVal StringaSIDTipoProblema2 As String) As String

        Dim Risposta As String = ""

        Dim SIDTipoProblema2 As Guid

        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String

        Try
            SIDTipoProblema2 = New Guid(StringaSIDTipoProblema2)
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Errore Then Return MessaggioErrore

        If SIDTipoProblema2 = GUID_SISTEMA Then

            Risposta = My.Resources.Tipo_di_problema_di_secondo_livello_non_definito

        Else

            ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal,
                                                                                  NomeDatabase_internal))

            Try
                ConnessioneDB.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            If Errore Then Return MessaggioErrore

            StringaSQL = "Select DescrizioneTipoProblema2"
            StringaSQL = StringaSQL & _
                         " from TipiProblema2"
            StringaSQL = StringaSQL & _
                         " where SIDOrganizzazione = @SIDOrganizzazione" & _
                         "   and SIDTipoProblema2 = @SIDTipoProblema2"

            ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoDB.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)

            Try
                SqlDR = ComandoDB.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            If Errore Then
                ConnessioneDB.Close()
                Return MessaggioErrore
            End If

            With SqlDR

                If .HasRows Then

                    .Read()
                    Risposta = Trim(.GetString(0)) 'DescrizioneTipoProblema2

                End If

                .Close()

            End With

            ConnessioneDB.Close()

        End If

        Return Risposta

    End Function

    ''' <summary>
    ''' Same flow as RecuperaDescrizioneTipoProblema1, applied to TipiProblema3 and its own resource
    ''' text for an undefined third-level type.
    ''' </summary>
    Public Function RecuperaDescrizioneTipoProblema3(ByVal SIDOrganizzazione As Guid,
                                                     ByVal StringaSIDTipoProblema3 As String) As String

        Dim Risposta As String = ""

        Dim SIDTipoProblema3 As Guid

        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String

        Try
            SIDTipoProblema3 = New Guid(StringaSIDTipoProblema3)
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Errore Then Return MessaggioErrore

        If SIDTipoProblema3 = GUID_SISTEMA Then

            Risposta = My.Resources.Tipo_di_problema_di_terzo_livello_non_definito

        Else

            ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal,
                                                                                  NomeDatabase_internal))

            Try
                ConnessioneDB.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            If Errore Then Return MessaggioErrore

            StringaSQL = "Select DescrizioneTipoProblema3"
            StringaSQL = StringaSQL & _
                         " from TipiProblema3"
            StringaSQL = StringaSQL & _
                         " where SIDOrganizzazione = @SIDOrganizzazione" & _
                         "   and SIDTipoProblema3 = @SIDTipoProblema3"

            ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoDB.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)

            Try
                SqlDR = ComandoDB.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            If Errore Then
                ConnessioneDB.Close()
                Return MessaggioErrore
            End If

            With SqlDR

                If .HasRows Then

                    .Read()
                    Risposta = Trim(.GetString(0)) 'DescrizioneTipoProblema3

                End If

                .Close()

            End With

            ConnessioneDB.Close()

        End If

        Return Risposta

    End Function

End Class
