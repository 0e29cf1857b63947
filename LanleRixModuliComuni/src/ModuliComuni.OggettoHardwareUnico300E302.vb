' Checks whether a hardware object's identifying values already belong to another object of the
' same organization in the Hardware table, and asks the user whether to continue each time a match
' is found. OggettoHardwareUnico302 checks Matricola, SerialNumber, UUID, NomeNetBIOS, IMEI,
' MSISDN and PUK. OggettoHardwareUnico300 checks only the first four, in the same order. Each
' function opens its own connection and runs one count query for each non-empty value, closing
' each reader before the next query on the same connection. The Boolean result passes from block
' to block: a refused warning sets it to False, and every remaining check is then skipped. Both
' functions read GUID_NULLO and the same warning resource strings, but neither depends on the
' other.
Partial Public Class ModuliComuni

#Region "Proprietà Pubbliche"

#End Region

#Region "Funzioni private"

    ''' <summary>
    ''' Verifica che l'Oggetto Hardware sia conforme alla regola Matricola 
    ''' ovvero che più Oggetti Hardware non abbiano lo stesso valore 
    ''' (opzionalmente anche vuoto) nella proprietà Matricola, così come anche
    ''' SerialNumber, UUID e NomeNetbios.
    ''' A Differenza della funzione pubblica, verifica che non ci siano altri
    ''' oggetti che condividono gli stessi valori di proprietà, ma tiene conto
    ''' anche dei valori IMEI, MSISDN, PUK.
    ''' </summary>
    ''' <param name="NomeServer">Il Nome del Server</param>
    ''' <param name="NomeDatabase">Il nome del Database</param>
    ''' <param name="ConnectionTimeOut">Il Timeout della Stringa di Connessione</param>
    ''' <param name="SIDOrganizzazione">Il Guid dell'Organizzazione dell'Oggetto da verificare</param>
    ''' <param name="SIDHardware">Il Guid del'Oggetto da verificare</param>
    ''' <param name="ParametroMatricola">Il valore della Proprietà Matricola che l'Oggetto dovrà avere</param>
    ''' <param name="ParametroSerialNumber">Il valore della Proprietà SerialNumber che l'Oggetto dovrà avere</param>
    ''' <param name="ParametroUUID">Il valore della Proprietà UUID che l'Oggetto dovrà avere</param>
    ''' <param name="ParametroNomeNetBIOS">Il valore della Proprietà NomeNetBIOS che l'Oggetto dovrà avere</param>
    ''' <param name="ParametroIMEI">Il valore della Proprietà IMEI che l'Oggetto dovrà avere</param>
    ''' <param name="ParametroMSISDN">Il valore della Proprietà MSISDN che l'Oggetto dovrà avere</param>
    ''' <param name="ParametroPUK">Il valore della Proprietà PUK che l'Oggetto dovrà avere</param>
    ''' <returns>Un Valore Booleano</returns>
    Private Function OggettoHardwareUnico302(ByVal NomeServer As String, _
                                             ByVal NomeDatabase As String, _
                                             ByVal ConnectionTimeOut As Short, _
                                             ByVal SIDOrganizzazione As Guid, _
                                             ByVal SIDHardware As Guid, _
                                             ByVal ParametroMatricola As String, _
                                             ByVal ParametroSerialNumber As String, _
                                             ByVal ParametroUUID As Guid, _
                                             ByVal ParametroNomeNetBIOS As String, _
                                             ByVal ParametroIMEI As String, _
                                             ByVal ParametroMSISDN As String, _
                                             ByVal ParametroPUK As String) As Boolean

        ' strSQL and objCmd are rebuilt for each property, and drOggettiEsistenti holds the one
        ' reader that is open at any moment, so every block must close its reader before the next
        ' block runs.
        Dim strSQL As String
        Dim objCmd As SqlClient.SqlCommand
        Dim drOggettiEsistenti As SqlClient.SqlDataReader
        Dim cnSQL As SqlClient.SqlConnection
        Dim StoredProcedure As StoredProcedures.SP
        ' bolErrore records an exception from opening the connection or from running a query.
        ' Nothing resets it during the call, so once it is set, every later block skips reading
        ' its own results.
        Dim bolErrore As Boolean

        ' The result starts True, so a property with an empty value leaves it unchanged when its
        ' check is skipped. The Matricola block has no guard on the result and depends on this
        ' starting value.
        OggettoHardwareUnico302 = True


        ' The object is built with the timeout only to obtain a connection string.
        ' StringaConnessione combines the server and database names into that string.
        StoredProcedure = New StoredProcedures.SP(ConnectionTimeOut)

        ' A single connection serves every count query of the call. It is opened below and closed
        ' only at the end of the path where opening succeeded.
        cnSQL = New SqlClient.SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDatabase))

        ' Trimming first means an all-space value counts as empty and skips its query, so "   "
        ' never produces a warning. A Nothing argument makes Trim throw before any connection is
        ' attempted. ParametroUUID is a Guid and needs no trimming.
        ParametroMatricola = ParametroMatricola.Trim
        ParametroSerialNumber = ParametroSerialNumber.Trim
        ParametroNomeNetBIOS = ParametroNomeNetBIOS.Trim
        ParametroIMEI = ParametroIMEI.Trim
        ParametroMSISDN = ParametroMSISDN.Trim
        ParametroPUK = ParametroPUK.Trim

        ' If Open throws, bolErrore is set, no query runs and the function returns the starting
        ' True. A caller cannot tell this result from one where no duplicate was found.
        Try
            cnSQL.Open()
        Catch esito As Exception
            bolErrore = True
            Dim strErrore As String = esito.Message
        End Try

        ' Every check below depends on the open connection, so the whole sequence sits inside this
        ' test, including the final Close.
        If bolErrore = False Then

            '---------------------------------------------------------------------------------
            'Lettura della proprietà Matricola
            '---------------------------------------------------------------------------------
            If ParametroMatricola <> "" Then
                ' Counts the rows of the same organization, other than the object being checked,
                ' whose Matricola equals the parameter. A count, rather than the rows themselves,
                ' is enough to decide whether to warn.
                strSQL = "Select count(*) as RecordCount"
                strSQL = strSQL & " from Hardware"
                ' Both identifiers are embedded as text through Guid.ToString, in its hyphenated
                ' form. Only the compared property value is passed as a parameter.
                strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Excluding the object's own SIDHardware stops a record already stored with this
                ' Matricola from counting as its own duplicate when it is checked again.
                strSQL = strSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                ' Both sides are upper-cased and stripped of leading and trailing spaces. For
                ' example, a stored " ab12 " and the parameter "AB12" both become "AB12" and are
                ' counted as a match.
                strSQL = strSQL & "   and upper(ltrim(rtrim(Matricola))) = upper(ltrim(rtrim(@Matricola)))"
                objCmd = New SqlClient.SqlCommand(strSQL, cnSQL)
                ' AddWithValue infers the SQL type of @Matricola from the .NET String it is given.
                objCmd.Parameters.AddWithValue("@Matricola", ParametroMatricola)
                Try
                    ' If the command throws, bolErrore is set. The reader variable is then not
                    ' assigned in this block, and the result keeps its value.
                    drOggettiEsistenti = objCmd.ExecuteReader()
                Catch esito As Exception
                    bolErrore = True
                    Dim strErrore As String = esito.Message
                End Try
                If bolErrore = False Then
                    With drOggettiEsistenti
                        ' count(*) with no GROUP BY always returns exactly one row, so HasRows
                        ' holds whenever the query ran. Read moves onto that row.
                        If .HasRows Then
                            .Read()
                            ' Column 0 is RecordCount. Any value above zero means at least one
                            ' other object in the organization already has this Matricola, for
                            ' example 2 when two other records share it.
                            If .GetInt32(0) > 0 Then
                                ' The prompt joins three resource strings with ". ": the
                                ' property-specific warning, a hint about searching from the main
                                ' menu, and the question. vbYesNo + vbQuestion shows Yes and No
                                ' buttons with a question icon.
                                Select Case MsgBox(My.Resources.Il_numero_di_matricola_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & _
                                                   My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & _
                                                   My.Resources.Vuoi_proseguire, _
                                                   vbYesNo + vbQuestion, _
                                                   My.Resources.Attenzione)
                                    ' Yes accepts the duplicate and keeps the result True, so the
                                    ' following properties are still checked. In the longer
                                    ' function the user can therefore be asked up to seven times.
                                    Case vbYes
                                        OggettoHardwareUnico302 = True
                                        ' DoEvents processes pending window messages after the
                                        ' dialog closes, before the next query holds the UI thread
                                        ' again.
                                        Application.DoEvents()
                                    ' Any answer other than Yes sets the result to False. Every
                                    ' later block tests the result first, so no further query or
                                    ' prompt happens in this call.
                                    Case Else
                                        OggettoHardwareUnico302 = False
                                        Application.DoEvents()
                                End Select
                            Else
                                ' A zero count sets True explicitly. The Matricola block is the
                                ' only one reached without a guard on the result, and it still
                                ' runs while the result holds its starting True.
                                OggettoHardwareUnico302 = True
                            End If
                        End If
                        ' Closing the reader frees the connection for the next command. Unless the
                        ' connection string enables multiple active result sets, a SqlConnection
                        ' refuses a new command while a reader is open on it.
                        .Close()
                    End With
                End If
            End If

            '---------------------------------------------------------------------------------
            'Lettura della proprietà Serial Number
            '---------------------------------------------------------------------------------
            If OggettoHardwareUnico302 = True Then
                ' The serial number is checked only if the Matricola step left the result True and
                ' the trimmed value is not empty. For example, after the user answers No for
                ' Matricola, this query is never sent.
                If ParametroSerialNumber <> "" Then
                    strSQL = "Select count(*) as RecordCount"
                    strSQL = strSQL & " from Hardware"
                    strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL = strSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    ' The same case and outer-space normalization as Matricola applies, so a
                    ' stored "sn-001 " matches the parameter "SN-001".
                    strSQL = strSQL & "   and upper(ltrim(rtrim(SerialNumber))) = upper(ltrim(rtrim(@SerialNumber)))"
                    objCmd = New SqlClient.SqlCommand(strSQL, cnSQL)
                    objCmd.Parameters.AddWithValue("@SerialNumber", ParametroSerialNumber)
                    Try
                        ' A failure here sets bolErrore, and the flag stays set for the UUID,
                        ' NetBIOS, IMEI, MSISDN and PUK blocks that follow.
                        drOggettiEsistenti = objCmd.ExecuteReader()
                    Catch esito As Exception
                        bolErrore = True
                        Dim strErrore As String = esito.Message
                    End Try
                    If bolErrore = False Then
                        With drOggettiEsistenti
                            If .HasRows Then
                                .Read()
                                ' A positive count means another object of the organization
                                ' carries this serial number, and the user is warned.
                                If .GetInt32(0) > 0 Then
                                    Select Case MsgBox(My.Resources.Il_serial_number_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & _
                                                       My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & _
                                                       My.Resources.Vuoi_proseguire, _
                                                       vbYesNo + vbQuestion, _
                                                       My.Resources.Attenzione)
                                        ' Accepting the warning keeps the result True, so the UUID
                                        ' check below still runs.
                                        Case vbYes
                                            OggettoHardwareUnico302 = True
                                            Application.DoEvents()
                                        ' Refusing ends the sequence: the result becomes False and
                                        ' every later block is skipped.
                                        Case Else
                                            OggettoHardwareUnico302 = False
                                            Application.DoEvents()
                                    End Select
                                Else
                                    OggettoHardwareUnico302 = True
                                End If
                            End If
                            ' The reader is closed here for the same reason as in the Matricola
                            ' block: the next block reuses cnSQL.
                            .Close()
                        End With
                    End If
                End If
            End If

            '---------------------------------------------------------------------------------
            'Lettura della proprietà UUID
            '---------------------------------------------------------------------------------
            If OggettoHardwareUnico302 = True Then
                ' A ParametroUUID equal to GUID_NULLO is treated as no UUID, and the check is
                ' skipped, just as an empty string skips the text properties.
                If ParametroUUID <> GUID_NULLO Then
                    strSQL = "Select count(*) as RecordCount"
                    strSQL = strSQL & " from Hardware"
                    strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL = strSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    ' The UUID is embedded as a quoted literal in its hyphenated ToString form and
                    ' compared with plain equality. Unlike the text columns, it gets no
                    ' upper-casing or trimming.
                    strSQL = strSQL & "   and UUID = '" & ParametroUUID.ToString & "'"
                    ' No parameter is added, because the value to compare is already part of the
                    ' SQL text.
                    objCmd = New SqlClient.SqlCommand(strSQL, cnSQL)
                    Try
                        drOggettiEsistenti = objCmd.ExecuteReader()
                    Catch esito As Exception
                        bolErrore = True
                        Dim strErrore As String = esito.Message
                    End Try
                    If bolErrore = False Then
                        With drOggettiEsistenti
                            If .HasRows Then
                                .Read()
                                ' A positive count means another object in the same organization
                                ' reports this UUID.
                                If .GetInt32(0) > 0 Then
                                    Select Case MsgBox(My.Resources.Il_valore_UUID_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & _
                                                       My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & _
                                                       My.Resources.Vuoi_proseguire, _
                                                       vbYesNo + vbQuestion, _
                                                       My.Resources.Attenzione)
                                        ' Yes keeps the result True, and the NetBIOS name is
                                        ' checked next.
                                        Case vbYes
                                            OggettoHardwareUnico302 = True
                                            Application.DoEvents()
                                        Case Else
                                            OggettoHardwareUnico302 = False
                                            Application.DoEvents()
                                    End Select
                                Else
                                    OggettoHardwareUnico302 = True
                                End If
                            End If
                            ' The reader is closed before the NetBIOS query reuses the connection.
                            .Close()
                        End With
                    End If
                End If
            End If

            '---------------------------------------------------------------------------------
            'Lettura della proprietà Nome NetBios
            '---------------------------------------------------------------------------------
            If OggettoHardwareUnico302 = True Then
                ' The NetBIOS name is checked only when the earlier steps left the result True and
                ' the trimmed name is not empty.
                If ParametroNomeNetBIOS <> "" Then
                    strSQL = "Select count(*) as RecordCount"
                    strSQL = strSQL & " from Hardware"
                    strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL = strSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    ' Because the comparison ignores case and outer spaces, a stored "pc01"
                    ' matches the parameter "PC01".
                    strSQL = strSQL & "   and upper(ltrim(rtrim(NomeNetBIOS))) = upper(ltrim(rtrim(@NomeNetBIOS)))"
                    objCmd = New SqlClient.SqlCommand(strSQL, cnSQL)
                    objCmd.Parameters.AddWithValue("@NomeNetBIOS", ParametroNomeNetBIOS)
                    Try
                        drOggettiEsistenti = objCmd.ExecuteReader()
                    Catch esito As Exception
                        bolErrore = True
                        Dim strErrore As String = esito.Message
                    End Try
                    If bolErrore = False Then
                        With drOggettiEsistenti
                            If .HasRows Then
                                .Read()
                                ' A positive count means at least one other object of the
                                ' organization uses this NetBIOS name.
                                If .GetInt32(0) > 0 Then
                                    Select Case MsgBox(My.Resources.Il_nome_NetBIOS_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & _
                                                       My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & _
                                                       My.Resources.Vuoi_proseguire, _
                                                       vbYesNo + vbQuestion, _
                                                       My.Resources.Attenzione)
                                        Case vbYes
                                            OggettoHardwareUnico302 = True
                                            Application.DoEvents()
                                        Case Else
                                            ' Refusing here sets False, so the IMEI, MSISDN and
                                            ' PUK checks never run.
                                            OggettoHardwareUnico302 = False
                                            Application.DoEvents()
                                    End Select
                                Else
                                    OggettoHardwareUnico302 = True
                                End If
                            End If
                            ' The reader is closed so that the IMEI query can use the connection.
                            .Close()
                        End With
                    End If
                End If
            End If

            '---------------------------------------------------------------------------------
            'Lettura della proprietà IMEI
            '---------------------------------------------------------------------------------
            If OggettoHardwareUnico302 = True Then
                ' IMEI is the first of the three properties that only this function checks. Like
                ' the others, it is skipped when empty or when an earlier answer was No.
                If ParametroIMEI <> "" Then
                    strSQL = "Select count(*) as RecordCount"
                    strSQL = strSQL & " from Hardware"
                    strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL = strSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    ' The same normalization as the other text columns applies to IMEI:
                    ' upper-cased and stripped of outer spaces on both sides.
                    strSQL = strSQL & "   and upper(ltrim(rtrim(IMEI))) = upper(ltrim(rtrim(@IMEI)))"
                    objCmd = New SqlClient.SqlCommand(strSQL, cnSQL)
                    objCmd.Parameters.AddWithValue("@IMEI", ParametroIMEI)
                    Try
                        drOggettiEsistenti = objCmd.ExecuteReader()
                    Catch esito As Exception
                        bolErrore = True
                        Dim strErrore As String = esito.Message
                    End Try
                    If bolErrore = False Then
                        With drOggettiEsistenti
                            If .HasRows Then
                                .Read()
                                ' A positive count means the IMEI is already assigned to another
                                ' object of the organization.
                                If .GetInt32(0) > 0 Then
                                    Select Case MsgBox(My.Resources.Il_valore_IMEI_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & _
                                                       My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & _
                                                       My.Resources.Vuoi_proseguire, _
                                                       vbYesNo + vbQuestion, _
                                                       My.Resources.Attenzione)
                                        ' Yes keeps the result True, and the MSISDN check follows.
                                        Case vbYes
                                            OggettoHardwareUnico302 = True
                                            Application.DoEvents()
                                        Case Else
                                            OggettoHardwareUnico302 = False
                                            Application.DoEvents()
                                    End Select
                                Else
                                    OggettoHardwareUnico302 = True
                                End If
                            End If
                            ' The reader is closed before the MSISDN query.
                            .Close()
                        End With
                    End If
                End If
            End If

            '---------------------------------------------------------------------------------
            'Lettura della proprietà MSISDN
            '---------------------------------------------------------------------------------
            If OggettoHardwareUnico302 = True Then
                ' MSISDN is checked only while the result is still True and the trimmed value is
                ' not empty.
                If ParametroMSISDN <> "" Then
                    strSQL = "Select count(*) as RecordCount"
                    strSQL = strSQL & " from Hardware"
                    strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL = strSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    ' The count covers other objects of the same organization whose MSISDN
                    ' matches, ignoring case and leading or trailing spaces.
                    strSQL = strSQL & "   and upper(ltrim(rtrim(MSISDN))) = upper(ltrim(rtrim(@MSISDN)))"
                    objCmd = New SqlClient.SqlCommand(strSQL, cnSQL)
                    objCmd.Parameters.AddWithValue("@MSISDN", ParametroMSISDN)
                    Try
                        drOggettiEsistenti = objCmd.ExecuteReader()
                    Catch esito As Exception
                        bolErrore = True
                        Dim strErrore As String = esito.Message
                    End Try
                    If bolErrore = False Then
                        With drOggettiEsistenti
                            If .HasRows Then
                                .Read()
                                ' A positive count shows the MSISDN-specific warning.
                                If .GetInt32(0) > 0 Then
                                    Select Case MsgBox(My.Resources.Il_valore_MSISDN_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & _
                                                       My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & _
                                                       My.Resources.Vuoi_proseguire, _
                                                       vbYesNo + vbQuestion, _
                                                       My.Resources.Attenzione)
                                        Case vbYes
                                            OggettoHardwareUnico302 = True
                                            Application.DoEvents()
                                        Case Else
                                            ' Refusing here sets False and skips the last block,
                                            ' the PUK check.
                                            OggettoHardwareUnico302 = False
                                            Application.DoEvents()
                                    End Select
                                Else
                                    OggettoHardwareUnico302 = True
                                End If
                            End If
                            ' The reader is closed so that the PUK query can run on the same
                            ' connection.
                            .Close()
                        End With
                    End If
                End If
            End If

            '---------------------------------------------------------------------------------
            'Lettura della proprietà PUK
            '---------------------------------------------------------------------------------
            If OggettoHardwareUnico302 = True Then
                ' PUK is the last check. It runs only if every earlier warning, if any, was
                ' accepted, and only if the trimmed PUK is not empty.
                If ParametroPUK <> "" Then
                    strSQL = "Select count(*) as RecordCount"
                    strSQL = strSQL & " from Hardware"
                    strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL = strSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    ' The same normalized comparison is applied to the PUK column.
                    strSQL = strSQL & "   and upper(ltrim(rtrim(PUK))) = upper(ltrim(rtrim(@PUK)))"
                    objCmd = New SqlClient.SqlCommand(strSQL, cnSQL)
                    objCmd.Parameters.AddWithValue("@PUK", ParametroPUK)
                    Try
                        drOggettiEsistenti = objCmd.ExecuteReader()
                    Catch esito As Exception
                        bolErrore = True
                        Dim strErrore As String = esito.Message
                    End Try
                    If bolErrore = False Then
                        With drOggettiEsistenti
                            If .HasRows Then
                                .Read()
                                ' A positive count shows the PUK-specific warning. The answer sets
                                ' the final value of the result, because no check follows.
                                If .GetInt32(0) > 0 Then
                                    Select Case MsgBox(My.Resources.Il_valore_PUK_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & _
                                                       My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & _
                                                       My.Resources.Vuoi_proseguire, _
                                                       vbYesNo + vbQuestion, _
                                                       My.Resources.Attenzione)
                                        Case vbYes
                                            OggettoHardwareUnico302 = True
                                            Application.DoEvents()
                                        Case Else
                                            OggettoHardwareUnico302 = False
                                            Application.DoEvents()
                                    End Select
                                Else
                                    OggettoHardwareUnico302 = True
                                End If
                            End If
                            ' Closing this last reader leaves the connection with no open reader
                            ' before it is closed.
                            .Close()
                        End With
                    End If
                End If
            End If

            ' The connection is closed only on the path where it opened. The function then returns
            ' whatever the last executed block left in the result.
            cnSQL.Close()
        End If

    End Function


    ''' <summary>
    ''' Verifica che l'Oggetto Hardware sia conforme alla regola Matricola 
    ''' ovvero che più Oggetti Hardware non abbiano lo stesso valore 
    ''' (opzionalmente anche vuoto) nella proprietà Matricola, così come anche
    ''' SerialNumber, UUID e NomeNetbios.
    ''' A Differenza della funzione pubblica, verifica che non ci siano altri
    ''' oggetti che condividono gli stessi valori di proprietà.
    ''' </summary>
    ''' <param name="NomeServer">Il Nome del Server</param>
    ''' <param name="NomeDatabase">Il nome del Database</param>
    ''' <param name="ConnectionTimeOut">Il Timeout della Stringa di Connessione</param>
    ''' <param name="SIDOrganizzazione">Il Guid dell'Organizzazione dell'Oggetto da verificare</param>
    ''' <param name="SIDHardware">Il Guid del'Oggetto da verificare</param>
    ''' <param name="ParametroMatricola">Il valore della Proprietà Matricola che l'Oggetto dovrà avere</param>
    ''' <param name="ParametroSerialNumber">Il valore della Proprietà SerialNumber che l'Oggetto dovrà avere</param>
    ''' <param name="ParametroUUID">Il valore della Proprietà UUID che l'Oggetto dovrà avere</param>
    ''' <param name="ParametroNomeNetBIOS">Il valore della Proprietà NomeNetBIOS che l'Oggetto dovrà avere</param>
    Private Function OggettoHardwareUnico300(ByVal NomeServer As String, _
                                             ByVal NomeDatabase As String, _
                                             ByVal ConnectionTimeOut As Short, _
                                             ByVal SIDOrganizzazione As Guid, _
                                             ByVal SIDHardware As Guid, _
                                             ByVal ParametroMatricola As String, _
                                             ByVal ParametroSerialNumber As String, _
                                             ByVal ParametroUUID As Guid, _
                                             ByVal ParametroNomeNetBIOS As String) As Boolean

        ' These locals have the same roles as in OggettoHardwareUnico302. One reader at a time
        ' shares the single connection.
        Dim strSQL As String
        Dim objCmd As SqlClient.SqlCommand
        Dim drOggettiEsistenti As SqlClient.SqlDataReader
        Dim cnSQL As SqlClient.SqlConnection
        Dim StoredProcedure As StoredProcedures.SP
        ' Once set by a failed Open or ExecuteReader, bolErrore stays set for the rest of the
        ' call, and later blocks skip reading their results.
        Dim bolErrore As Boolean

        ' Starting at True lets skipped checks leave the result unchanged. It also lets the
        ' unguarded Matricola block run.
        OggettoHardwareUnico300 = True


        ' The timeout goes into the object that supplies the connection string. StringaConnessione
        ' combines it with the server and database names.
        StoredProcedure = New StoredProcedures.SP(ConnectionTimeOut)

        ' One connection serves up to four count queries, run in sequence.
        cnSQL = New SqlClient.SqlConnection(StoredProcedure.StringaConnessione(NomeServer, NomeDatabase))

        ' Only the three text properties are trimmed. A value of spaces only becomes empty and
        ' skips its check, and a Nothing argument makes Trim throw before any connection is
        ' attempted.
        ParametroMatricola = ParametroMatricola.Trim
        ParametroSerialNumber = ParametroSerialNumber.Trim
        ParametroNomeNetBIOS = ParametroNomeNetBIOS.Trim

        ' If Open throws, bolErrore is set, no query runs and the function returns the starting
        ' True.
        Try
            cnSQL.Open()
        Catch esito As Exception
            bolErrore = True
            Dim strErrore As String = esito.Message
        End Try

        ' All four checks, and the final Close, run only after a successful Open.
        If bolErrore = False Then


            '---------------------------------------------------------------------------------
            'Lettura della proprietà Matricola
            '---------------------------------------------------------------------------------
            If ParametroMatricola <> "" Then
                ' Counts the other objects of the same organization whose Matricola matches the
                ' trimmed parameter. Only the count matters for the decision.
                strSQL = "Select count(*) as RecordCount"
                strSQL = strSQL & " from Hardware"
                strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The object's own row is excluded, so a stored record never counts as a duplicate
                ' of itself.
                strSQL = strSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                ' Both sides are compared upper-cased and without outer spaces, so "Ab12 " and
                ' "AB12" are the same Matricola here.
                strSQL = strSQL & "   and upper(ltrim(rtrim(Matricola))) = upper(ltrim(rtrim(@Matricola)))"
                objCmd = New SqlClient.SqlCommand(strSQL, cnSQL)
                objCmd.Parameters.AddWithValue("@Matricola", ParametroMatricola)
                Try
                    ' An exception sets bolErrore and leaves the result unchanged.
                    drOggettiEsistenti = objCmd.ExecuteReader()
                Catch esito As Exception
                    bolErrore = True
                    Dim strErrore As String = esito.Message
                End Try
                If bolErrore = False Then
                    With drOggettiEsistenti
                        ' count(*) returns a single row, so Read always lands on it when the query
                        ' ran.
                        If .HasRows Then
                            .Read()
                            ' A positive RecordCount, for example 1, means another object of the
                            ' organization holds this Matricola, and the user is asked whether to
                            ' continue.
                            If .GetInt32(0) > 0 Then
                                Select Case MsgBox(My.Resources.Il_numero_di_matricola_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & _
                                                   My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & _
                                                   My.Resources.Vuoi_proseguire, _
                                                   vbYesNo + vbQuestion, _
                                                   My.Resources.Attenzione)
                                    ' Yes accepts the duplicate and keeps the result True, so the
                                    ' serial number check still runs.
                                    Case vbYes
                                        OggettoHardwareUnico300 = True
                                        Application.DoEvents()
                                    ' Any other answer sets False, and the guards on the following
                                    ' blocks then skip every remaining query.
                                    Case Else
                                        OggettoHardwareUnico300 = False
                                        Application.DoEvents()
                                End Select
                            Else
                                OggettoHardwareUnico300 = True
                            End If
                        End If
                        ' The reader must be closed before the next command can execute on cnSQL.
                        .Close()
                    End With
                End If
            End If

            '---------------------------------------------------------------------------------
            'Lettura della proprietà Serial Number
            '---------------------------------------------------------------------------------
            If OggettoHardwareUnico300 = True Then
                ' The serial number is checked only while the result is True and the trimmed value
                ' is not empty.
                If ParametroSerialNumber <> "" Then
                    strSQL = "Select count(*) as RecordCount"
                    strSQL = strSQL & " from Hardware"
                    strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL = strSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    ' The serial number comparison ignores case and leading or trailing spaces, as
                    ' for Matricola.
                    strSQL = strSQL & "   and upper(ltrim(rtrim(SerialNumber))) = upper(ltrim(rtrim(@SerialNumber)))"
                    objCmd = New SqlClient.SqlCommand(strSQL, cnSQL)
                    objCmd.Parameters.AddWithValue("@SerialNumber", ParametroSerialNumber)
                    Try
                        drOggettiEsistenti = objCmd.ExecuteReader()
                    Catch esito As Exception
                        bolErrore = True
                        Dim strErrore As String = esito.Message
                    End Try
                    If bolErrore = False Then
                        With drOggettiEsistenti
                            If .HasRows Then
                                .Read()
                                ' A positive count shows the serial-number-specific warning.
                                If .GetInt32(0) > 0 Then
                                    Select Case MsgBox(My.Resources.Il_serial_number_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & _
                                                       My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & _
                                                       My.Resources.Vuoi_proseguire, _
                                                       vbYesNo + vbQuestion, _
                                                       My.Resources.Attenzione)
                                        Case vbYes
                                            OggettoHardwareUnico300 = True
                                            Application.DoEvents()
                                        Case Else
                                            ' Refusing here stops the UUID and NetBIOS checks from
                                            ' running.
                                            OggettoHardwareUnico300 = False
                                            Application.DoEvents()
                                    End Select
                                Else
                                    OggettoHardwareUnico300 = True
                                End If
                            End If
                            ' The reader is closed before the UUID query reuses the connection.
                            .Close()
                        End With
                    End If
                End If
            End If

            '---------------------------------------------------------------------------------
            'Lettura della proprietà UUID
            '---------------------------------------------------------------------------------
            If OggettoHardwareUnico300 = True Then
                ' GUID_NULLO marks an absent UUID, and in that case no query is sent for this
                ' property.
                If ParametroUUID <> GUID_NULLO Then
                    strSQL = "Select count(*) as RecordCount"
                    strSQL = strSQL & " from Hardware"
                    strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL = strSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    ' The UUID goes into the SQL as a quoted hyphenated literal and is compared
                    ' exactly, without the normalization used for the text columns.
                    strSQL = strSQL & "   and UUID = '" & ParametroUUID.ToString & "'"
                    objCmd = New SqlClient.SqlCommand(strSQL, cnSQL)
                    Try
                        drOggettiEsistenti = objCmd.ExecuteReader()
                    Catch esito As Exception
                        bolErrore = True
                        Dim strErrore As String = esito.Message
                    End Try
                    If bolErrore = False Then
                        With drOggettiEsistenti
                            If .HasRows Then
                                .Read()
                                ' A positive count means another object of the organization
                                ' carries this UUID.
                                If .GetInt32(0) > 0 Then
                                    Select Case MsgBox(My.Resources.Il_valore_UUID_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & _
                                                       My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & _
                                                       My.Resources.Vuoi_proseguire, _
                                                       vbYesNo + vbQuestion, _
                                                       My.Resources.Attenzione)
                                        ' Yes keeps the result True, so the NetBIOS name is
                                        ' checked last.
                                        Case vbYes
                                            OggettoHardwareUnico300 = True
                                            Application.DoEvents()
                                        Case Else
                                            OggettoHardwareUnico300 = False
                                            Application.DoEvents()
                                    End Select
                                Else
                                    OggettoHardwareUnico300 = True
                                End If
                            End If
                            ' The reader is closed so that the final query can use the connection.
                            .Close()
                        End With
                    End If
                End If
            End If

            '---------------------------------------------------------------------------------
            'Lettura della proprietà Nome NetBios
            '---------------------------------------------------------------------------------
            If OggettoHardwareUnico300 = True Then
                ' The NetBIOS check is the last one in this function. It runs only when every
                ' earlier warning, if any, was accepted, and only when the trimmed name is not
                ' empty.
                If ParametroNomeNetBIOS <> "" Then
                    strSQL = "Select count(*) as RecordCount"
                    strSQL = strSQL & " from Hardware"
                    strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL = strSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    ' The name is compared upper-cased and without outer spaces, so "srv01"
                    ' matches "SRV01 ".
                    strSQL = strSQL & "   and upper(ltrim(rtrim(NomeNetBIOS))) = upper(ltrim(rtrim(@NomeNetBIOS)))"
                    objCmd = New SqlClient.SqlCommand(strSQL, cnSQL)
                    objCmd.Parameters.AddWithValue("@NomeNetBIOS", ParametroNomeNetBIOS)
                    Try
                        drOggettiEsistenti = objCmd.ExecuteReader()
                    Catch esito As Exception
                        bolErrore = True
                        Dim strErrore As String = esito.Message
                    End Try
                    If bolErrore = False Then
                        With drOggettiEsistenti
                            If .HasRows Then
                                .Read()
                                ' A positive count shows the NetBIOS-specific warning. The answer
                                ' becomes the final result, because no check follows.
                                If .GetInt32(0) > 0 Then
                                    Select Case MsgBox(My.Resources.Il_nome_NetBIOS_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & _
                                                       My.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & _
                                                       My.Resources.Vuoi_proseguire, _
                                                       vbYesNo + vbQuestion, _
                                                       My.Resources.Attenzione)
                                        Case vbYes
                                            OggettoHardwareUnico300 = True
                                            Application.DoEvents()
                                        Case Else
                                            OggettoHardwareUnico300 = False
                                            Application.DoEvents()
                                    End Select
                                Else
                                    OggettoHardwareUnico300 = True
                                End If
                            End If
                            ' Closing the last reader leaves no reader open on the connection
                            ' before it is closed.
                            .Close()
                        End With
                    End If
                End If
            End If

            ' The connection is closed only on the path where Open succeeded. The function returns
            ' the value the last executed block left in the result.
            cnSQL.Close()
        End If

    End Function


#End Region

End Class
