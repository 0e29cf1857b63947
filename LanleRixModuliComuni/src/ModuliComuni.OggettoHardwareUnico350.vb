' Checks, before a hardware record is accepted, whether any of its identifying values (matricola,
' the two serial numbers, UUID, NetBIOS name, the two IMEIs, MSISDN and PUK) already belongs to
' another record of the same organization in the Hardware table. The function opens one SQL Server
' connection and then runs up to seven count queries in a fixed order. Each query is skipped when
' its value is empty, and each one excludes the record's own SIDHardware. A positive count shows a
' Yes/No warning, and answering No skips the remaining checks and makes the function return False.
' Answering Yes, or finding no duplicate, lets the chain continue, and the connection is closed
' before the verdict is returned.
Option Strict Off
Option Explicit On

Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports System.Xml.XPath

Partial Public Class ModuliComuni

#Region " Controllo Oggetto Hardware Unico 3.5.0 "

    ''' <summary>
    ''' Returns True when the caller may go on: no duplicate was found, the user accepted every
    ''' warning, or the connection could not be opened. SIDHardware identifies the record being
    ''' checked, so its own row never counts as a duplicate. Every string parameter must be
    ''' non-Nothing, because each one is trimmed with .Trim before use and would throw a
    ''' NullReferenceException otherwise.
    ''' </summary>
    Private Function OggettoHardwareUnico350(NomeServer As String, _
                                             NomeDatabase As String, _
                                             ConnectionTimeOut As Int16, _
                                             SIDOrganizzazione As System.Guid, _
                                             SIDHardware As System.Guid, _
                                             ParametroMatricola As String, _
                                             ParametroSerialNumber1 As String, _
                                             ParametroSerialNumber2 As String, _
                                             ParametroUUID As System.Guid, _
                                             ParametroNomeNetBIOS As String, _
                                             ParametroIMEI1 As String, _
                                             ParametroIMEI2 As String, _
                                             ParametroMSISDN As String, _
                                             ParametroPUK As String) As Boolean

        ' Lettura is the running verdict and starts True, so a check that is skipped or finds
        ' nothing leaves it unchanged. Once it is set to False, every later If Lettura block is
        ' bypassed.
        Dim Lettura As Boolean = True
        Dim sp As New SP(ConnectionTimeOut)
        Dim cnn As New SqlClient.SqlConnection(sp.StringaConnessione(NomeServer, NomeDatabase))
        ' One command variable and one reader variable serve all seven checks in turn. Each check
        ' builds a fresh command and closes its reader before the next check starts.
        Dim cmm As SqlClient.SqlCommand
        Dim rdr As SqlClient.SqlDataReader
        ' StopProgram records a failure and is never reset. When set by a failed Open, it skips
        ' every check and the final Close. When set by a failed query, it skips reading that
        ' query's result and the results of every later query.
        Dim StopProgram As Boolean
        ' Statement is rebuilt from scratch for each check, so no text carries over from one query
        ' to the next.
        Dim Statement As String

        ' Trimming makes a value that holds only whitespace equal to "", so its check is skipped.
        ' The SQL still trims the stored columns, because values in the table may carry their own
        ' spaces.
        ParametroMatricola = ParametroMatricola.Trim
        ParametroSerialNumber1 = ParametroSerialNumber1.Trim
        ParametroSerialNumber2 = ParametroSerialNumber2.Trim
        ParametroNomeNetBIOS = ParametroNomeNetBIOS.Trim
        ParametroIMEI1 = ParametroIMEI1.Trim
        ParametroIMEI2 = ParametroIMEI2.Trim
        ParametroMSISDN = ParametroMSISDN.Trim
        ParametroPUK = ParametroPUK.Trim

        ' --------------------------------------------------------------------------
        ' Esegue l'apertura della connessione al database.
        ' --------------------------------------------------------------------------
        Try
            ' If Open throws, StopProgram is set and the whole checking block below is skipped.
            ' Lettura then keeps its initial True, and the function reports that the caller may
            ' proceed.
            cnn.Open()
        Catch ex As Exception
            StopProgram = True
            Dim _LogDescrizioneErrore As String = ex.Message
        End Try
        ' --------------------------------------------------------------------------
        ' Se la connessione al database è andata a buon fine, verifica le condizioni
        ' locali per l'esecuzione della procedura.
        ' --------------------------------------------------------------------------
        If Not StopProgram Then
            ' Verifica del valore di Matricola.
            If ParametroMatricola <> "" Then
                ' Each query returns a single row holding the number of other records in this
                ' organization that share the value. The organization and own-record filters are
                ' concatenated into the text as GUID strings, while the typed value goes in as a
                ' parameter.
                Statement = "Select count(*) as RecordCount"
                Statement = Statement & " from Hardware"
                ' The organization filter limits the search to the same organization. The
                ' SIDHardware <> filter excludes the record being edited, so re-saving unchanged
                ' values never warns about the record itself.
                Statement = Statement & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Statement = Statement & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                ' Both the column and the parameter are trimmed and upper-cased. For example, a
                ' typed " ab12 " matches a stored "AB12 " and counts as a duplicate.
                Statement = Statement & "   and upper(ltrim(rtrim(Matricola))) = upper(ltrim(rtrim(@Matricola)))"
                cmm = New SqlCommand(Statement, cnn)
                cmm.Parameters.AddWithValue("@Matricola", ParametroMatricola)
                Try
                    ' If this query throws, StopProgram is set and the result is not read. Lettura
                    ' is left as it was, so this check and every later one behave as if no match
                    ' were found.
                    rdr = cmm.ExecuteReader()
                Catch ex As Exception
                    StopProgram = True
                    Dim _LogDescrizioneErrore As String = ex.Message
                End Try
                ' This block is reached only when this query and all earlier ones ran without an
                ' exception.
                If Not StopProgram Then
                    With rdr
                        ' A count(*) without GROUP BY always yields one row, so HasRows only
                        ' guards the Read that follows.
                        If .HasRows Then
                            .Read()
                            ' Any count above zero triggers the warning. The count itself is not
                            ' shown to the user.
                            If .GetInt32(0) > 0 Then
                                ' The message joins three resource strings with ". ": the
                                ' field-specific notice, the hint about searching from the main
                                ' menu, and the question. It is shown with Yes/No buttons and a
                                ' question icon.
                                Dim risposta As MsgBoxResult = MsgBox(My.Resources.Resources.Il_numero_di_matricola_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & My.Resources.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & My.Resources.Resources.Vuoi_proseguire, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
                                ' DoEvents processes pending window messages after the dialog
                                ' closes, such as repainting the area under it, before the next
                                ' query blocks the thread.
                                System.Windows.Forms.Application.DoEvents()
                                If risposta = MsgBoxResult.Yes Then
                                    Lettura = True
                                Else
                                    ' Answering No ends the checks. Lettura False makes every
                                    ' later If Lettura block skip, and the function returns False.
                                    Lettura = False
                                End If
                            Else
                                Lettura = True
                            End If
                        End If
                        ' The reader is closed here because a SqlConnection without multiple
                        ' active result sets allows only one open reader at a time. The next
                        ' check's ExecuteReader would fail if this one were still open.
                        .Close()
                    End With
                End If
            End If
            ' Verifica del valore di SerialNumber e SerialNumber2.
            If Lettura Then
                ' The serial-number check runs when either value is present. Each present value is
                ' tested against both stored columns, so a number typed as SerialNumber1 also
                ' finds a record that holds it in SerialNumber2.
                If ParametroSerialNumber1 <> "" Or ParametroSerialNumber2 <> "" Then
                    Statement = "Select count(*) as RecordCount"
                    Statement = Statement & " from Hardware"
                    Statement = Statement & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Statement = Statement & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    ' With both values given, the group holds four comparisons joined by or. For
                    ' example, S1 = "A" and S2 = "B" match a row whose SerialNumber is "B" or
                    ' whose SerialNumber2 is "A". With only one value given, the group holds two
                    ' comparisons.
                    If ParametroSerialNumber1 <> "" Then
                        ' The opening parenthesis here, closed after the last comparison, keeps
                        ' the or terms inside the organization and own-record filters. Without it,
                        ' a row from another organization, or the record itself, could match.
                        Statement = Statement & "   and (upper(ltrim(rtrim(SerialNumber))) = upper(ltrim(rtrim(@SerialNumber1)))"
                        Statement = Statement & "     or upper(ltrim(rtrim(SerialNumber2))) = upper(ltrim(rtrim(@SerialNumber1)))"
                        If ParametroSerialNumber2 <> "" Then
                            Statement = Statement & "   or upper(ltrim(rtrim(SerialNumber))) = upper(ltrim(rtrim(@SerialNumber2)))"
                            Statement = Statement & "   or upper(ltrim(rtrim(SerialNumber2))) = upper(ltrim(rtrim(@SerialNumber2)))"
                        End If
                        Statement = Statement & ")"
                    ElseIf ParametroSerialNumber2 <> "" Then
                        Statement = Statement & "   and (upper(ltrim(rtrim(SerialNumber))) = upper(ltrim(rtrim(@SerialNumber2)))"
                        ' The last parenthesis closes the group opened on the previous line. Both
                        ' branches therefore produce a balanced condition.
                        Statement = Statement & "     or upper(ltrim(rtrim(SerialNumber2))) = upper(ltrim(rtrim(@SerialNumber2))))"
                    End If
                    cmm = New SqlCommand(Statement, cnn)
                    ' Both parameters are always added, whichever placeholders the text uses. A
                    ' parameter that stays empty is simply not referenced by the statement.
                    cmm.Parameters.AddWithValue("@SerialNumber1", ParametroSerialNumber1)
                    cmm.Parameters.AddWithValue("@SerialNumber2", ParametroSerialNumber2)
                    Try
                        rdr = cmm.ExecuteReader()
                    Catch ex As Exception
                        StopProgram = True
                        Dim _LogDescrizioneErrore As String = ex.Message
                    End Try
                    If Not StopProgram Then
                        With rdr
                            If .HasRows Then
                                .Read()
                                If .GetInt32(0) > 0 Then
                                    ' Only the resource naming the field differs between the
                                    ' checks. The follow-up text, the Yes/No handling and the
                                    ' reader close are the same in each.
                                    Dim risposta As MsgBoxResult = MsgBox(My.Resources.Resources.Un_valore_serial_number_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & My.Resources.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & My.Resources.Resources.Vuoi_proseguire, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    If risposta = MsgBoxResult.Yes Then
                                        Lettura = True
                                    Else
                                        Lettura = False
                                    End If
                                Else
                                    Lettura = True
                                End If
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            ' Verifica del valore di UUID.
            If Lettura Then
                ' A UUID equal to GUID_NULLO counts as absent, and the check is skipped.
                If ParametroUUID <> GUID_NULLO Then
                    Statement = "Select count(*) as RecordCount"
                    Statement = Statement & " from Hardware"
                    Statement = Statement & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Statement = Statement & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    ' The UUID is compared exactly as GUID text, without the trimming and
                    ' upper-casing applied to the string values. No parameter is added to this
                    ' command.
                    Statement = Statement & "   and UUID = '" & ParametroUUID.ToString & "'"
                    cmm = New SqlCommand(Statement, cnn)
                    Try
                        rdr = cmm.ExecuteReader()
                    Catch ex As Exception
                        StopProgram = True
                        Dim _LogDescrizioneErrore As String = ex.Message
                    End Try
                    If Not StopProgram Then
                        With rdr
                            If .HasRows Then
                                .Read()
                                If .GetInt32(0) > 0 Then
                                    Dim risposta As MsgBoxResult = MsgBox(My.Resources.Resources.Il_valore_UUID_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & My.Resources.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & My.Resources.Resources.Vuoi_proseguire, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    If risposta = MsgBoxResult.Yes Then
                                        Lettura = True
                                    Else
                                        Lettura = False
                                    End If
                                Else
                                    Lettura = True
                                End If
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            ' Verifica del valore di NomeNetBIOS.
            If Lettura Then
                ' Same pattern as the matricola check, applied to the NetBIOS name column. It runs
                ' only when every earlier warning was accepted or none was raised.
                If ParametroNomeNetBIOS <> "" Then
                    Statement = "Select count(*) as RecordCount"
                    Statement = Statement & " from Hardware"
                    Statement = Statement & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Statement = Statement & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    Statement = Statement & "   and upper(ltrim(rtrim(NomeNetBIOS))) = upper(ltrim(rtrim(@NomeNetBIOS)))"
                    cmm = New SqlCommand(Statement, cnn)
                    cmm.Parameters.AddWithValue("@NomeNetBIOS", ParametroNomeNetBIOS)
                    Try
                        rdr = cmm.ExecuteReader()
                    Catch ex As Exception
                        StopProgram = True
                        Dim _LogDescrizioneErrore As String = ex.Message
                    End Try
                    If Not StopProgram Then
                        With rdr
                            If .HasRows Then
                                .Read()
                                If .GetInt32(0) > 0 Then
                                    Dim risposta As MsgBoxResult = MsgBox(My.Resources.Resources.Il_nome_NetBIOS_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & My.Resources.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & My.Resources.Resources.Vuoi_proseguire, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    If risposta = MsgBoxResult.Yes Then
                                        Lettura = True
                                    Else
                                        Lettura = False
                                    End If
                                Else
                                    Lettura = True
                                End If
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            ' Verifica del valore di IMEI ed IMEI2.
            If Lettura Then
                ' Mirrors the serial-number check. Each present IMEI is tested against both the
                ' IMEI and IMEI2 columns, grouped in one parenthesis after the shared filters.
                If ParametroIMEI1 <> "" Or ParametroIMEI2 <> "" Then
                    Statement = "Select count(*) as RecordCount"
                    Statement = Statement & " from Hardware"
                    Statement = Statement & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Statement = Statement & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    ' With IMEI1 = "X" and IMEI2 = "Y", a stored row with IMEI2 = "X" or IMEI =
                    ' "Y" is counted. With only IMEI2 given, the ElseIf branch builds the
                    ' two-comparison group instead.
                    If ParametroIMEI1 <> "" Then
                        Statement = Statement & "   and (upper(ltrim(rtrim(IMEI))) = upper(ltrim(rtrim(@IMEI1)))"
                        Statement = Statement & "     or upper(ltrim(rtrim(IMEI2))) = upper(ltrim(rtrim(@IMEI1)))"
                        If ParametroIMEI2 <> "" Then
                            Statement = Statement & "   or upper(ltrim(rtrim(IMEI))) = upper(ltrim(rtrim(@IMEI2)))"
                            Statement = Statement & "   or upper(ltrim(rtrim(IMEI2))) = upper(ltrim(rtrim(@IMEI2)))"
                        End If
                        Statement = Statement & ")"
                    ElseIf ParametroIMEI2 <> "" Then
                        Statement = Statement & "   and (upper(ltrim(rtrim(IMEI))) = upper(ltrim(rtrim(@IMEI2)))"
                        Statement = Statement & "     or upper(ltrim(rtrim(IMEI2))) = upper(ltrim(rtrim(@IMEI2))))"
                    End If
                    cmm = New SqlCommand(Statement, cnn)
                    ' As with the serial numbers, both IMEI parameters are always added to the
                    ' command even when the statement refers to only one of them.
                    cmm.Parameters.AddWithValue("@IMEI1", ParametroIMEI1)
                    cmm.Parameters.AddWithValue("@IMEI2", ParametroIMEI2)
                    Try
                        rdr = cmm.ExecuteReader()
                    Catch ex As Exception
                        StopProgram = True
                        Dim _LogDescrizioneErrore As String = ex.Message
                    End Try
                    If Not StopProgram Then
                        With rdr
                            If .HasRows Then
                                .Read()
                                If .GetInt32(0) > 0 Then
                                    Dim risposta As MsgBoxResult = MsgBox(My.Resources.Resources.Un_valore_IMEI_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & My.Resources.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & My.Resources.Resources.Vuoi_proseguire, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    If risposta = MsgBoxResult.Yes Then
                                        Lettura = True
                                    Else
                                        Lettura = False
                                    End If
                                Else
                                    Lettura = True
                                End If
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            ' Verifica del valore di MSISDN.
            If Lettura Then
                ' Single-column check on MSISDN, with the same trimming and case-insensitive
                ' comparison as the other string values.
                If ParametroMSISDN <> "" Then
                    Statement = "Select count(*) as RecordCount"
                    Statement = Statement & " from Hardware"
                    Statement = Statement & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Statement = Statement & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    Statement = Statement & "   and upper(ltrim(rtrim(MSISDN))) = upper(ltrim(rtrim(@MSISDN)))"
                    cmm = New SqlCommand(Statement, cnn)
                    cmm.Parameters.AddWithValue("@MSISDN", ParametroMSISDN)
                    Try
                        rdr = cmm.ExecuteReader()
                    Catch ex As Exception
                        StopProgram = True
                        Dim _LogDescrizioneErrore As String = ex.Message
                    End Try
                    If Not StopProgram Then
                        With rdr
                            If .HasRows Then
                                .Read()
                                If .GetInt32(0) > 0 Then
                                    Dim risposta As MsgBoxResult = MsgBox(My.Resources.Resources.Il_valore_MSISDN_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & My.Resources.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & My.Resources.Resources.Vuoi_proseguire, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    If risposta = MsgBoxResult.Yes Then
                                        Lettura = True
                                    Else
                                        Lettura = False
                                    End If
                                Else
                                    Lettura = True
                                End If
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            ' Verifica del valore di PUK.
            If Lettura Then
                ' PUK is checked last. When all earlier checks passed, this warning alone decides
                ' the result.
                If ParametroPUK <> "" Then
                    Statement = "Select count(*) as RecordCount"
                    Statement = Statement & " from Hardware"
                    Statement = Statement & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Statement = Statement & "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    Statement = Statement & "   and upper(ltrim(rtrim(PUK))) = upper(ltrim(rtrim(@PUK)))"
                    cmm = New SqlCommand(Statement, cnn)
                    cmm.Parameters.AddWithValue("@PUK", ParametroPUK)
                    Try
                        rdr = cmm.ExecuteReader()
                    Catch ex As Exception
                        StopProgram = True
                        Dim _LogDescrizioneErrore As String = ex.Message
                    End Try
                    If Not StopProgram Then
                        With rdr
                            If .HasRows Then
                                .Read()
                                If .GetInt32(0) > 0 Then
                                    Dim risposta As MsgBoxResult = MsgBox(My.Resources.Resources.Il_valore_PUK_dell_oggetto_corrente_è_già_assegnato_ad_almeno_un_altro_oggetto & ". " & My.Resources.Resources.È_possibile_visualizzare_questi_altri_oggetti_eseguendo_una_ricerca_per_questo_valore_dal_menu_principale & ". " & My.Resources.Resources.Vuoi_proseguire, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    If risposta = MsgBoxResult.Yes Then
                                        Lettura = True
                                    Else
                                        Lettura = False
                                    End If
                                Else
                                    Lettura = True
                                End If
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            ' --------------------------------------------------------------------------
            ' Esegue la chiusura della connessione al database.
            ' --------------------------------------------------------------------------
            cnn.Close()
        End If

        ' True when no duplicate was found, when every warning was accepted with Yes, or when the
        ' connection could not be opened. False only when the user answered No to one of the
        ' warnings.
        Return Lettura

    End Function

#End Region

End Class
