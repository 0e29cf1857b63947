' Checks whether a hardware item's identifiers are already used by other hardware in the same
' organization, reads the object linked to a ticket through scalar SQL functions, and looks up
' descriptions in three-level problem-type and solution-type hierarchies. The public hardware
' check picks a routine by database schema version; the 2.5.0 routine then asks the user, through
' Yes/No message boxes, whether to proceed when a duplicate is found. Every method opens its own
' SqlConnection, runs parameterized SELECTs, reads at most one row per query, closes the reader,
' and then closes the connection. Errors from opening the connection or running a query are
' caught. They are then returned as a default value or as the exception text instead of being
' rethrown.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures

Partial Public Class ModuliComuni

#Region "Comportamento predefinito delle tecnologie supportate dall'applicazione - COMPLETATI"

#Region "Hardware.OggettoHardwareUnico"

    ''' <summary>
    ''' Chooses the duplicate-check routine that matches the target database's schema version and
    ''' returns its answer unchanged; True means the caller may go on saving. Each branch passes on
    ''' only some of the identifiers, so the later parameters are ignored for older versions.
    ''' Examples: 2.9.0 goes to the 250 routine, 3.0.1 to the 300 routine and 3.0.3 to the 302
    ''' routine. 3.1.0, and any other version not caught by an earlier case, goes to the 350
    ''' routine.
    ''' </summary>
    Public Function OggettoHardwareUnico(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As System.Version, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal ParametroMatricola As String, ByVal ParametroSerialNumber1 As String, ByVal ParametroSerialNumber2 As String, ByVal ParametroUUID As System.Guid, ByVal ParametroNomeNetBIOS As String, ByVal ParametroIMEI1 As String, ByVal ParametroIMEI2 As String, ByVal ParametroMSISDN As String, ByVal ParametroPUK As String) As Boolean

        ' Every branch assigns this, Case Else included, so the False start value is never what
        ' gets returned.
        Dim Risultato As Boolean = False

        ' Cases are tested from top to bottom and the first match wins. The To ranges use Version
        ' comparison and include both ends.
        Select Case VersioneDatabase
            '******************************************************
            'Versione 2.5.0
            '******************************************************
            Case Is < New System.Version(3, 0, 0)
                ' Below 3.0.0 only the registration number, the first serial number and the
                ' NetBIOS name are passed on. UUID, second serial, IMEI, MSISDN and PUK are
                ' dropped.
                Risultato = OggettoHardwareUnico250(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, ParametroMatricola, ParametroSerialNumber1, ParametroNomeNetBIOS)

                '******************************************************
                'Versione 3.0.0 - 3.0.1
                '******************************************************
            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 1)
                ' From 3.0.0 to 3.0.1 the UUID is passed in addition to the three identifiers used
                ' for older versions.
                Risultato = OggettoHardwareUnico300(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, ParametroMatricola, ParametroSerialNumber1, ParametroUUID, ParametroNomeNetBIOS)

                '******************************************************
                'Versione 3.0.2 - 3.0.3
                '******************************************************
            Case New System.Version(3, 0, 2) To New System.Version(3, 0, 3)
                ' From 3.0.2 to 3.0.3 the first IMEI, MSISDN and PUK are added. The second serial
                ' number and the second IMEI are still not passed.
                Risultato = OggettoHardwareUnico302(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, ParametroMatricola, ParametroSerialNumber1, ParametroUUID, ParametroNomeNetBIOS, ParametroIMEI1, ParametroMSISDN, ParametroPUK)

                '******************************************************
                'Versione 3.5.0
                '******************************************************
            Case Else
                ' The last branch forwards every identifier the public method received.
                Risultato = OggettoHardwareUnico350(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, ParametroMatricola, ParametroSerialNumber1, ParametroSerialNumber2, ParametroUUID, ParametroNomeNetBIOS, ParametroIMEI1, ParametroIMEI2, ParametroMSISDN, ParametroPUK)
        End Select

        Return Risultato

    End Function
    ''' <summary>
    ''' Asks the user to confirm when the trimmed registration number, serial number or NetBIOS name
    ''' of the item being saved already belongs to another hardware row of the same organization.
    ''' The three checks run in that order, and each runs only while the result is still True, so a
    ''' No at any prompt skips the remaining checks. A blank value skips its own check. The current
    ''' row is excluded through SIDHardware, so re-saving an unchanged item does not match itself.
    ''' </summary>
    Private Function OggettoHardwareUnico250(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal ParametroMatricola As String, ByVal ParametroSerialNumber As String, ByVal ParametroNomeNetBIOS As String) As Boolean
        '--------------------------------------------------------------------------------
        'Verifica che venga inserito un solo oggetto con il parametro passato
        '--------------------------------------------------------------------------------
        Dim ErrorMessage As String

        ' Starts True so that, when all three values are blank or the connection cannot be opened,
        ' no question is asked and the caller proceeds.
        Dim Risultato As Boolean = True

        ' The connection string is produced by this SP instance, which is constructed with the
        ' timeout the caller supplied.
        Dim SPLocal As New SP(ConnectionTimeOut)
        Dim ConnessioneDB As New SqlConnection(SPLocal.StringaConnessione(NomeServer, NomeDatabase))
        Dim Istruzione As String
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean

        'Toglie gli spazi bianchi iniziali e finali delle stringhe
        ParametroMatricola = ParametroMatricola.Trim
        ' Trim is called on each argument, so all three must be non-Nothing. The trimmed values
        ' are used both by the blank tests and as the query parameters below.
        ParametroSerialNumber = ParametroSerialNumber.Trim
        ParametroNomeNetBIOS = ParametroNomeNetBIOS.Trim

        'Apre la connessione con il database
        Try
            ' If Open throws, Errore becomes True and every check below is skipped, leaving the
            ' result at True.
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            ErrorMessage = ex.Message
        End Try

        If Errore = False Then

            ' A blank registration number skips this query, so blank values are never reported as
            ' duplicates.
            If ParametroMatricola <> "" Then
                '****************************************************************************************************
                'Cerco se la Matricola è già stata assegnata almeno ad un oggetto
                '****************************************************************************************************
                'Compone l'istruzione
                Istruzione = "Select count(*) as RecordCount"
                Istruzione &= " from Hardware"
                Istruzione &= " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Excluding the item's own SIDHardware keeps an edited item from matching its
                ' stored copy. If the SID is not in the table, no row is excluded.
                Istruzione &= "   and SIDHardware <> @SIDHardware"
                ' Both sides are trimmed and upper-cased in SQL, so the comparison ignores case
                ' and outer spaces. Example: 'ab12 ' entered here is sent as 'ab12' and becomes
                ' 'AB12'; a stored ' AB12' also becomes 'AB12', so the two match.
                Istruzione &= "   and upper(ltrim(rtrim(Matricola))) = upper(ltrim(rtrim(@Matricola)))"
                'Definisce il comando di interrogazione
                Comando = New SqlCommand(Istruzione, ConnessioneDB)
                ' Guids are sent as the hyphenated string from ToString and compared on the server
                ' side.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
                Comando.Parameters.AddWithValue("@Matricola", ParametroMatricola)

                Try
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    ErrorMessage = ex.Message
                End Try

                ' The reader is read only if ExecuteReader succeeded.
                If Errore = False Then
                    'Legge la resposta
                    With Reader
                        If .HasRows Then
                            'Legge la riga
                            .Read()
                            ' COUNT(*) always returns exactly one int row, whose value is the
                            ' number of other rows sharing the value. Any count above zero
                            ' triggers the same prompt, whether it is 1 or 5.
                            If .GetInt32(0) > 0 Then
                                Dim MsgBoxResult As MsgBoxResult
                                ' The prompt joins three resource strings with '. ' between them.
                                ' Yes keeps the result True; No sets it False, which also blocks
                                ' the checks that follow.
                                MsgBoxResult = MsgBox(My.Resources.Il_numero_di_matricola_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                ' Lets the form process pending window messages, such as
                                ' repainting the area under the closed dialog, before the next
                                ' query blocks the thread.
                                System.Windows.Forms.Application.DoEvents()
                                If MsgBoxResult = MsgBoxResult.Yes Then
                                    'Può proseguire
                                    Risultato = True
                                Else
                                    'Non può proseguire
                                    Risultato = False
                                End If
                            Else
                                ' No other row has this value, so this check passes.
                                Risultato = True
                            End If
                        End If
                        ' The reader must be closed before the next command runs on the same
                        ' connection, because a SqlConnection allows only one open reader unless
                        ' multiple active result sets are enabled.
                        .Close()
                    End With
                End If
            End If

            ' Once the user has answered No, the serial-number check is skipped.
            If Risultato = True Then
                ' A blank serial number skips this query, just as a blank registration number
                ' does.
                If ParametroSerialNumber <> "" Then
                    '****************************************************************************************************
                    'Cerco se il SerialNumber è già stato assegnato almeno ad un oggetto
                    '****************************************************************************************************
                    'Compone l'istruzione
                    Istruzione = "Select count(*) as RecordCount"
                    Istruzione &= " from Hardware"
                    Istruzione &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    Istruzione &= "   and SIDHardware <> @SIDHardware"
                    ' Same case- and space-insensitive comparison as above, applied to the
                    ' SerialNumber column.
                    Istruzione &= "   and upper(ltrim(rtrim(SerialNumber))) = upper(ltrim(rtrim(@SerialNumber)))"
                    'Definisce il comando di interrogazione
                    Comando = New SqlCommand(Istruzione, ConnessioneDB)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
                    Comando.Parameters.AddWithValue("@SerialNumber", ParametroSerialNumber)

                    Try
                        Reader = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        ErrorMessage = ex.Message
                    End Try

                    If Errore = False Then
                        'Legge la resposta
                        With Reader
                            If .HasRows Then
                                'Legge la riga
                                .Read()
                                ' A count above zero means at least one other row of this
                                ' organization has the same serial number.
                                If .GetInt32(0) > 0 Then
                                    Dim MsgBoxResult As MsgBoxResult
                                    MsgBoxResult = MsgBox(My.Resources.Il_serial_number_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                    ' Pumps pending messages after the dialog closes, as after the
                                    ' first prompt.
                                    System.Windows.Forms.Application.DoEvents()
                                    If MsgBoxResult = MsgBoxResult.Yes Then
                                        'Può proseguire
                                        Risultato = True
                                    Else
                                        'Non può proseguire
                                        Risultato = False
                                    End If
                                Else
                                    Risultato = True
                                End If
                            End If
                            ' Closed here so that the NetBIOS query can open its own reader on
                            ' this connection.
                            .Close()
                        End With
                    End If
                End If
            End If

            ' A No at either earlier prompt skips the NetBIOS check.
            If Risultato = True Then
                If ParametroNomeNetBIOS <> "" Then
                    '****************************************************************************************************
                    'Cerco se il NomeNetBIOS è già stato assegnato almeno ad un oggetto
                    '****************************************************************************************************
                    'Compone l'istruzione
                    Istruzione = "Select count(*) as RecordCount"
                    Istruzione &= " from Hardware"
                    Istruzione &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    Istruzione &= "   and SIDHardware <> @SIDHardware"
                    ' NetBIOS names compare the same way, so 'pc01' and 'PC01 ' count as the same
                    ' name.
                    Istruzione &= "   and upper(ltrim(rtrim(NomeNetBIOS))) = upper(ltrim(rtrim(@NomeNetBIOS)))"
                    'Definisce il comando di interrogazione
                    Comando = New SqlCommand(Istruzione, ConnessioneDB)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
                    Comando.Parameters.AddWithValue("@NomeNetBIOS", ParametroNomeNetBIOS)

                    Try
                        Reader = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        ErrorMessage = ex.Message
                    End Try

                    If Errore = False Then
                        'Legge la resposta
                        With Reader
                            If .HasRows Then
                                'Legge la riga
                                .Read()
                                ' A positive count means another row of this organization already
                                ' uses this NetBIOS name.
                                If .GetInt32(0) > 0 Then
                                    Dim MsgBoxResult As MsgBoxResult
                                    MsgBoxResult = MsgBox(My.Resources.Il_nome_NetBIOS_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    If MsgBoxResult = MsgBoxResult.Yes Then
                                        'Può proseguire
                                        Risultato = True
                                    Else
                                        'Non può proseguire
                                        Risultato = False
                                    End If
                                Else
                                    Risultato = True
                                End If
                            End If
                            ' Closed before the connection itself is closed below.
                            .Close()
                        End With
                    End If
                End If
            End If

            'Chiude la connessione con il database
            ConnessioneDB.Close()
        End If

        ' False only when the user answered No at a prompt. Every other path, including connection
        ' or query failures, returns True.
        Return Risultato

    End Function

#End Region

#End Region

#Region "Hardware.Ticket"

    ''' <summary>
    ''' Returns the object type recorded for a ticket, identified by organization, ticket type,
    ''' reference year and ticket number, by selecting the scalar function dbo.FNTicketObjectType.
    ''' The byte read is converted to the TipoOggettoChiamata enum. If the connection or query
    ''' fails, or no row is read, 0 is returned converted to that enum.
    ''' </summary>
    Public Function LeggiTipoOggettoTicket(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As LanleRix.StoredProcedures.TipoOggettoChiamata

        'Esegue la connessione al database
        Dim SP As New SP(ConnectionTimeOut_internal)
        ' The connection string comes from the class's own StringaConnessione member, built from
        ' server and database name.
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean
        Dim Istruzione As String
        ' 0 is what every failure path returns.
        Dim Risultato As LanleRix.StoredProcedures.TipoOggettoChiamata = 0

        'Apre la connessione con il database
        Try
            ' An open failure is swallowed; the caller sees only the default 0.
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
        End Try

        If Errore = False Then
            '-------------------------------------------------------------------------
            'Compone l'istruzione SQL
            Istruzione = "Select dbo.FNTicketObjectType(@SIDOrganizzazione,"
            ' The arguments are passed by position, so their order here must match the function's
            ' parameter order: organization, ticket type, year, number.
            Istruzione &= "@SIDTipoChiamata,"
            Istruzione &= "@AnnoRiferimento,"
            Istruzione &= "@NumeroChiamata)"

            'Define il comando da utilizzare
            Comando = New SqlCommand(Istruzione, ConnessioneDB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata.ToString)
            ' AddWithValue infers types from the .NET values, so the Short year is sent as
            ' smallint and the Integer number as int.
            Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
            Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

            'Esegue il comando
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
            End Try

            If Errore = False Then

                'Legge la resposta
                With Reader
                    ' Selecting a scalar function returns one row. GetByte then requires the
                    ' function's result to be tinyint.
                    If .HasRows Then

                        'Legge la riga
                        .Read()

                        'Legge il tipo di oggetto
                        Risultato = .GetByte(0)

                    End If
                    ' Closes the reader before the connection is closed.
                    .Close()
                End With
            End If

            'Chiude la connessione con il database
            ConnessioneDB.Close()
        End If

        'Restituisce il messaggio
        Return Risultato

    End Function

    ''' <summary>
    ''' Returns the Guid that dbo.FNTicketObject gives for the same four ticket keys used by the
    ''' object-type lookup. If the connection or query fails, the result keeps its default
    ''' Guid.Empty.
    ''' </summary>
    Public Function LeggiOggettoTicket(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As System.Guid

        'Esegue la connessione al database
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Dim Istruzione As String
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean
        ' Not set explicitly, so it holds Guid.Empty until a row is read.
        Dim Risultato As System.Guid

        'Apre la connessione con il database
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
        End Try

        If Errore = False Then
            '-------------------------------------------------------------------------
            'Compone l'istruzione SQL
            Istruzione = "Select dbo.FNTicketObject(@SIDOrganizzazione,"
            Istruzione &= "@SIDTipoChiamata,"
            Istruzione &= "@AnnoRiferimento,"
            Istruzione &= "@NumeroChiamata)"

            'Define il comando da utilizzare
            Comando = New SqlCommand(Istruzione, ConnessioneDB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata.ToString)
            Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
            ' Same positional argument order as in the object-type lookup.
            Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

            'Esegue il comando
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
            End Try

            If Errore = False Then

                'Legge la resposta
                With Reader
                    ' Reads the single row; GetGuid requires the function to return
                    ' uniqueidentifier.
                    If .HasRows Then

                        'Legge la riga
                        .Read()

                        'Legge la risorsa
                        Risultato = .GetGuid(0)

                    End If
                    .Close()
                End With
            End If

            'Chiude la connessione con il database
            ConnessioneDB.Close()
        End If

        'Restituisce il messaggio
        Return Risultato

    End Function

    ''' <summary>
    ''' Returns whether dbo.FNTicketObjectExists reports an object for the ticket given by
    ''' organization, ticket type, year and number. The same four parameters are passed in the same
    ''' order as in the other two ticket lookups.
    ''' </summary>
    Public Function LeggiOggettoTicketEsiste(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Boolean

        'Esegue la connessione al database
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Dim Istruzione As String
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean
        ' False is kept when the connection cannot be opened, the query fails, or no row is read.
        Dim Risultato As Boolean = False

        'Apre la connessione con il database
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
        End Try

        If Errore = False Then
            '-------------------------------------------------------------------------
            'Compone l'istruzione SQL
            Istruzione = "Select dbo.FNTicketObjectExists(@SIDOrganizzazione,"
            Istruzione &= "@SIDTipoChiamata,"
            Istruzione &= "@AnnoRiferimento,"
            Istruzione &= "@NumeroChiamata)"

            'Define il comando da utilizzare
            Comando = New SqlCommand(Istruzione, ConnessioneDB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata.ToString)
            Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
            Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

            'Esegue il comando
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
            End Try

            If Errore = False Then

                'Legge la resposta
                With Reader
                    ' GetBoolean requires the function's result to be of type bit.
                    If .HasRows Then

                        'Legge la riga
                        .Read()

                        'Legge il valore
                        Risultato = .GetBoolean(0)

                    End If
                    ' Closes the reader before the connection is closed below.
                    .Close()
                End With
            End If

            'Chiude la connessione con il database
            ConnessioneDB.Close()
        End If

        'Restituisce il messaggio
        Return Risultato

    End Function

#End Region

#Region "TipiProblema1-2-3.ChiamateApertura-Chiusura.ListaOggettiHardware"

    ''' <summary>
    ''' Returns the trimmed description of a level-1 problem type. If no row matches, the SID is
    ''' returned in its string form instead. If the connection or query fails, the exception message
    ''' is returned in place of a description. The result is "" only when the stored description is
    ''' blank or NULL.
    ''' </summary>
    Public Function LeggiDescrizioneTipoProblema1(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid) As String

        'Esegue la connessione al database
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Dim Istruzione As String
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean
        Dim Risultato As String = ""

        'Apre la connessione con il database
        Try
            ' If Open throws, the exception text becomes the result and no query runs.
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Errore = False Then
            '-------------------------------------------------------------------------
            'Compone l'istruzione SQL
            Istruzione = "Select DescrizioneTipoProblema1"
            Istruzione &= " from TipiProblema1"
            Istruzione &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The organization and the level-1 SID together select the row.
            Istruzione &= "   and SIDTipoProblema1 = @SIDTipoProblema1"

            'Define il comando da utilizzare
            Comando = New SqlCommand(Istruzione, ConnessioneDB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)

            'Esegue il comando
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Errore = False Then

                'Legge la resposta
                With Reader
                    ' Only the first row is read. The query has no ORDER BY, so if the key matched
                    ' several rows, which one is used is not fixed.
                    If .HasRows Then

                        'Legge la riga
                        .Read()

                        'Legge la risorsa
                        Risultato = If(.IsDBNull(0), "", .GetString(0).Trim)

                    Else
                        'Non trovato, restituisce l'identificativo
                        Risultato = SIDTipoProblema1.ToString
                    End If
                    ' Closes the reader before the connection is closed below.
                    .Close()
                End With
            End If

            'Chiude la connessione con il database
            ConnessioneDB.Close()
        End If

        'Restituisce il messaggio
        Return Risultato

    End Function
    ''' <summary>
    ''' Looks up a level-2 problem description. The row must also match the level-1 SID, so a
    ''' level-2 SID paired with the wrong level-1 SID is not found and comes back as its own string
    ''' form. In all other respects the results follow the level-1 lookup: trimmed description, ""
    ''' for NULL, and the exception text on a connection or query failure.
    ''' </summary>
    Public Function LeggiDescrizioneTipoProblema2(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid) As String

        'Esegue la connessione al database
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Dim Istruzione As String
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean
        Dim Risultato As String = ""

        'Apre la connessione con il database
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            ' The exception text is returned in place of a description, so callers cannot tell it
            ' apart from real text by type alone.
            Risultato = ex.Message
        End Try

        If Errore = False Then
            '-------------------------------------------------------------------------
            'Compone l'istruzione SQL
            Istruzione = "Select DescrizioneTipoProblema2"
            Istruzione &= " from TipiProblema2"
            Istruzione &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            ' All three keys must match for a row to be found.
            Istruzione &= "   and SIDTipoProblema2 = @SIDTipoProblema2"

            'Define il comando da utilizzare
            Comando = New SqlCommand(Istruzione, ConnessioneDB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)

            'Esegue il comando
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Errore = False Then

                'Legge la resposta
                With Reader
                    ' When several rows match, only the first one returned is read.
                    If .HasRows Then

                        'Legge la riga
                        .Read()

                        'Legge la risorsa
                        Risultato = If(.IsDBNull(0), "", .GetString(0).Trim)

                    Else
                        'Non trovato, restituisce l'identificativo
                        Risultato = SIDTipoProblema2.ToString
                    End If
                    .Close()
                End With
            End If

            'Chiude la connessione con il database
            ConnessioneDB.Close()
        End If

        'Restituisce il messaggio
        Return Risultato

    End Function
    ''' <summary>
    ''' Looks up a level-3 problem description. It is found only when organization, level-1, level-2
    ''' and level-3 SIDs all match one row; otherwise SIDTipoProblema3 is returned as text. A NULL
    ''' description gives "", and a connection or query failure gives the exception text.
    ''' </summary>
    Public Function LeggiDescrizioneTipoProblema3(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid) As String

        'Esegue la connessione al database
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Dim Istruzione As String
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean
        Dim Risultato As String = ""

        'Apre la connessione con il database
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Errore = False Then
            '-------------------------------------------------------------------------
            'Compone l'istruzione SQL
            Istruzione = "Select DescrizioneTipoProblema3"
            Istruzione &= " from TipiProblema3"
            Istruzione &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            Istruzione &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
            ' Adding the level-3 key narrows the same filter used at level 2.
            Istruzione &= "   and SIDTipoProblema3 = @SIDTipoProblema3"

            'Define il comando da utilizzare
            Comando = New SqlCommand(Istruzione, ConnessioneDB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)

            'Esegue il comando
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Errore = False Then

                'Legge la resposta
                With Reader
                    ' A matching row gives the trimmed description; an empty result falls through
                    ' to the SID text.
                    If .HasRows Then

                        'Legge la riga
                        .Read()

                        'Legge la risorsa
                        Risultato = If(.IsDBNull(0), "", .GetString(0).Trim)

                    Else
                        'Non trovato, restituisce l'identificativo
                        Risultato = SIDTipoProblema3.ToString
                    End If
                    .Close()
                End With
            End If

            'Chiude la connessione con il database
            ConnessioneDB.Close()
        End If

        'Restituisce il messaggio
        Return Risultato

    End Function

#End Region

#Region "TipiSoluzione1-2-3.ChiamateApertura-Modifica-Chiusura"

    ''' <summary>
    ''' Solution-type counterpart of the level-1 problem lookup, reading TipiSoluzione1. When no row
    ''' matches it returns SIDTipoSoluzione1 as text, and when the connection or query fails it
    ''' returns the exception message.
    ''' </summary>
    Public Function LeggiDescrizioneTipoSoluzione1(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoSoluzione1 As System.Guid) As String

        'Esegue la connessione al database
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Dim Istruzione As String
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean
        Dim Risultato As String = ""

        'Apre la connessione con il database
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            ' The open failure's message becomes the result, and no query is sent.
            Risultato = ex.Message
        End Try

        If Errore = False Then
            '-------------------------------------------------------------------------
            'Compone l'istruzione SQL
            Istruzione = "Select DescrizioneTipoSoluzione1"
            Istruzione &= " from TipiSoluzione1"
            Istruzione &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' One row per organization and level-1 solution SID is selected.
            Istruzione &= "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"

            'Define il comando da utilizzare
            Comando = New SqlCommand(Istruzione, ConnessioneDB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1.ToString)

            'Esegue il comando
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Errore = False Then

                'Legge la resposta
                With Reader
                    ' As with the problem types, a matching row gives the trimmed description, and
                    ' a NULL description gives "".
                    If .HasRows Then

                        'Legge la riga
                        .Read()

                        'Legge la risorsa
                        Risultato = If(.IsDBNull(0), "", .GetString(0).Trim)

                    Else
                        'Non trovato, restituisce l'identificativo
                        Risultato = SIDTipoSoluzione1.ToString
                    End If
                    .Close()
                End With
            End If

            'Chiude la connessione con il database
            ConnessioneDB.Close()
        End If

        'Restituisce il messaggio
        Return Risultato

    End Function
    ''' <summary>
    ''' Looks up a level-2 solution description, keyed by organization and both the level-1 and
    ''' level-2 solution SIDs. When nothing matches, SIDTipoSoluzione2 is returned as text; a NULL
    ''' description gives "", and any connection or query failure gives the exception text.
    ''' </summary>
    Public Function LeggiDescrizioneTipoSoluzione2(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid) As String

        'Esegue la connessione al database
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Dim Istruzione As String
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean
        Dim Risultato As String = ""

        'Apre la connessione con il database
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Errore = False Then
            '-------------------------------------------------------------------------
            'Compone l'istruzione SQL
            Istruzione = "Select DescrizioneTipoSoluzione2"
            Istruzione &= " from TipiSoluzione2"
            Istruzione &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione &= "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            ' Both parent and child SIDs must match; a level-2 SID paired with another parent is
            ' not found.
            Istruzione &= "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"

            'Define il comando da utilizzare
            Comando = New SqlCommand(Istruzione, ConnessioneDB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2.ToString)

            'Esegue il comando
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Errore = False Then

                'Legge la resposta
                With Reader
                    ' The reader's first row, if any, supplies the description.
                    If .HasRows Then

                        'Legge la riga
                        .Read()

                        'Legge la risorsa
                        Risultato = If(.IsDBNull(0), "", .GetString(0).Trim)

                    Else
                        'Non trovato, restituisce l'identificativo
                        Risultato = SIDTipoSoluzione2.ToString
                    End If
                    .Close()
                End With
            End If

            'Chiude la connessione con il database
            ConnessioneDB.Close()
        End If

        'Restituisce il messaggio
        Return Risultato

    End Function
    ''' <summary>
    ''' Looks up a level-3 solution description. The four keys organization, level 1, level 2 and
    ''' level 3 must all match, and a miss returns SIDTipoSoluzione3 as text. A NULL description
    ''' gives "", and a connection or query failure returns the exception message instead.
    ''' </summary>
    Public Function LeggiDescrizioneTipoSoluzione3(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid) As String

        'Esegue la connessione al database
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Dim Istruzione As String
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean
        Dim Risultato As String = ""

        'Apre la connessione con il database
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Errore = False Then
            '-------------------------------------------------------------------------
            'Compone l'istruzione SQL
            Istruzione = "Select DescrizioneTipoSoluzione3"
            Istruzione &= " from TipiSoluzione3"
            Istruzione &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione &= "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            Istruzione &= "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"
            ' The level-3 key completes the four-part filter on TipiSoluzione3.
            Istruzione &= "   and SIDTipoSoluzione3 = @SIDTipoSoluzione3"

            'Define il comando da utilizzare
            Comando = New SqlCommand(Istruzione, ConnessioneDB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoSoluzione3", SIDTipoSoluzione3.ToString)

            'Esegue il comando
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Errore = False Then

                'Legge la resposta
                With Reader
                    ' One matching row gives the trimmed description; with no match, the level-3
                    ' SID string is returned.
                    If .HasRows Then

                        'Legge la riga
                        .Read()

                        'Legge la risorsa
                        Risultato = If(.IsDBNull(0), "", .GetString(0).Trim)

                    Else
                        'Non trovato, restituisce l'identificativo
                        Risultato = SIDTipoSoluzione3.ToString
                    End If
                    ' Closes the reader, then the connection is closed before the result is
                    ' returned.
                    .Close()
                End With
            End If

            'Chiude la connessione con il database
            ConnessioneDB.Close()
        End If

        'Restituisce il messaggio
        Return Risultato

    End Function

#End Region

End Class
