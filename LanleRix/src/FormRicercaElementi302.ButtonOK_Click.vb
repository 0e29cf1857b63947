' Checks the criteria typed into the dialog and turns them into SQL text for a hardware,
' workstation or ticket search. The queries are stored in form fields and are not run here. A
' scope filter is built from the seven SID...Ambito_internal fields. It is combined with the
' conditions of whichever tab is selected, and each tab writes a count query and a record query
' over the same tables, joins and where clause, so the count matches the rows. The ticket tab also
' writes two more count and record pairs that read views instead of StoricoChiamate. On success
' the form closes; on a failed check a message is shown, the query strings keep their previous
' text and the form stays open.
Imports LanleRix.StoredProcedures.SP
Partial Public Class FormRicercaElementi302

    ''' <summary>
    ''' Runs on every OK press. The UUID parse and the domain-user lookup run before the selected
    ''' tab is looked at. A bad value in either box therefore blocks every tab's search, including
    ''' tabs that do not show that box.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim DataBollaDate As Date = Nothing
        Dim AnnoDataBolla As String = ""
        Dim MeseDataBolla As String = ""
        Dim GiornoDataBolla As String = ""
        ' Keeps its initial value unless TextBoxUUID holds text. The hardware branch writes it
        ' into SQL only when that text is non-blank, and by then the parse below has succeeded,
        ' because a failed parse stops all query building.
        Dim UUIDDaCercare As Guid = New Guid("00000000-0000-0000-0000-000000000000")
        ' Either of the two checks below can raise this flag, not only the UUID parse. While it is
        ' set, no scope, where clause or query is built, and the handler goes straight to DoEvents
        ' at the end.
        Dim FormatoUUIDNonValido As Boolean = False
        Dim DominioUtente As String = ""
        ' This one SP instance, built with the form's timeout, serves the domain-user lookup and
        ' every FormattaStringaPerQuerySQL call in this handler.
        Dim SP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        'Verifica default
        StringaAmbitoRicercaSQL = ""

        'Verifica congruenza dati
        'Se viene inserito il criterio UUID lo converte nel relativo tipo di dato
        'Non verifica la validità della stringa di conversione in quanto è già stata verificata a monte
        If Trim(TextBoxUUID.Text) <> "" Then
            ' The Guid constructor throws on text it cannot read as a Guid. The exception is
            ' caught so that a bad value shows its message and sets the flag, and the click
            ' handler does not fail.
            Try
                UUIDDaCercare = New Guid(TextBoxUUID.Text)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                ' Setting the flag here stops everything after the checks, even when the hardware
                ' tab, which owns this box, is not the one selected.
                FormatoUUIDNonValido = True
            End Try
        End If
        '
        'Se viene inserito il criterio UtenteDominioAssociato verifica che sia corretto
        If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
            ' The trimmed name is checked through SP.IsUserAD against the form's server and
            ' database. The workstation branch later sends the same trimmed text to suser_sid, so
            ' both checks use the same spelling of the name.
            If Not SP.IsUserAD(NomeServer_internal, NomeDataBase_internal, Trim(TextBoxUtenteDominioAssociato.Text), DominioUtente) Then
                MsgBox(My.Resources.Resources.L_utente_specificato_non_è_un_utente_di_dominio_valido, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                ' A failed domain-user check reuses the UUID flag, so it blocks every tab in the
                ' same way a bad UUID does. Only the resource message is shown.
                FormatoUUIDNonValido = True
            End If
        End If
        '
        If Not FormatoUUIDNonValido Then
            'Crea la stringa di ambito
            If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then
                ' StringaAmbitoRicercaSQL was cleared at the top of the handler, so a second press
                ' rebuilds the scope instead of adding to the old one. Scope levels nest: a level
                ' is added only when it and every level above it are set. For example, with
                ' organisation and area set and site unset, the result is '
                ' Postazioni.SIDOrganizzazione = '…' and Postazioni.SIDArea = '…''. Any room or
                ' workstation below the unset site is ignored. With no organisation the string
                ' stays empty, and each query below leaves out the scope part.
                StringaAmbitoRicercaSQL &= " Postazioni.SIDOrganizzazione = '" & SIDOrganizzazioneAmbito_internal.ToString & "'"
                ' Each lower level starts with ' and' because the organisation condition is always
                ' present before it, so the scope never begins with a connector.
                If SIDAreaAmbito_internal <> GUID_NULLO Then
                    StringaAmbitoRicercaSQL &= " and Postazioni.SIDArea = '" & SIDAreaAmbito_internal.ToString & "'"
                    If SIDSitoAmbito_internal <> GUID_NULLO Then
                        StringaAmbitoRicercaSQL &= " and Postazioni.SIDSito = '" & SIDSitoAmbito_internal.ToString & "'"
                        If SIDBuildingAmbito_internal <> GUID_NULLO Then
                            StringaAmbitoRicercaSQL &= " and Postazioni.SIDBuilding = '" & SIDBuildingAmbito_internal.ToString & "'"
                            If SIDPianoAmbito_internal <> GUID_NULLO Then
                                StringaAmbitoRicercaSQL &= " and Postazioni.SIDPiano = '" & SIDPianoAmbito_internal.ToString & "'"
                                If SIDRoomAmbito_internal <> GUID_NULLO Then
                                    StringaAmbitoRicercaSQL &= " and Postazioni.SIDRoom = '" & SIDRoomAmbito_internal.ToString & "'"
                                    If SIDPostazioneAmbito_internal <> GUID_NULLO Then
                                        ' All three tabs' queries read Postazioni, either directly
                                        ' or by an inner join, so these table-qualified names
                                        ' resolve in every query the scope is added to.
                                        StringaAmbitoRicercaSQL &= " and Postazioni.SIDPostazione = '" & SIDPostazioneAmbito_internal.ToString & "'"
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            '

            Select Case TabControlRicerca.SelectedTab.Name
                ' Case Is = compares the selected tab's Name with each page's Name. If the name
                ' matches none of the three pages, no query is built and only DoEvents runs. The
                ' hardware type is set before the criteria check, so it stays set even when that
                ' check fails and the form stays open.
                Case Is = TabPageHardware.Name
                    'Query ricerca hardware
                    TipoQueryRicerca = TipoRicerca.RICERCA_HARDWARE
                    'Controlla i parametri, se almeno uno è > "" allora la query è valida
                    If Trim(TextBoxDescrizioneHardware.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxCodiceDocumento.Text) <> "" Or Trim(TextBoxDataDocumento.Text) <> "" Or Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxIndirizzoMAC.Text) <> "" Or Trim(TextBoxIndirizzoIPv4.Text) <> "" Or Trim(TextBoxIndirizzoIPv6.Text) <> "" Or Trim(TextBoxNote.Text) <> "" Or Trim(TextBoxPartNumber.Text) <> "" Or Trim(TextBoxUUID.Text) <> "" Or Trim(TextBoxIMEI.Text) <> "" Or Trim(TextBoxPUK.Text) <> "" Or Trim(TextBoxMSISDN.Text) <> "" Then
                        ' The first condition added has no connector. Each later one is preceded
                        ' by the selected item of that field's own combo box, written in
                        ' unchanged. The connector therefore comes from the later of two fields,
                        ' and the order of the blocks below decides which combos are used. For
                        ' example, with NetBIOS and serial number filled, the text is '
                        ' NomeNetBIOS like …', then the serial combo's item, then ' SerialNumber
                        ' like …'. The NetBIOS field, always first when present, never uses a
                        ' combo.
                        StringaWhereSQL = ""
                        If Trim(TextBoxNomeNetBIOS.Text) <> "" Then
                            ' Each text criterion is trimmed, passed through
                            ' SP.FormattaStringaPerQuerySQL, and placed between % wildcards in a
                            ' LIKE. It matches when the value appears anywhere in the column, not
                            ' only when it equals the whole column value.
                            StringaWhereSQL &= " NomeNetBIOS like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxNomeNetBIOS.Text)) & "%'"
                        End If
                        If Trim(TextBoxDominioWorkgroup.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' If SelectedItem is Nothing, & treats it as an empty string, and
                                ' the two conditions are written one after the other with nothing
                                ' between them.
                                StringaWhereSQL &= ComboBoxTipoRicercaDominioWorkGroup.SelectedItem & " DominioWorkGroup like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxDominioWorkgroup.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " DominioWorkGroup like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxDominioWorkgroup.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxSerialNumber.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' The serial number comes after domain/workgroup, so its combo
                                ' joins it to whichever of NetBIOS or domain/workgroup was added
                                ' last.
                                StringaWhereSQL &= ComboBoxTipoRicercaSerialNumber.SelectedItem & " SerialNumber like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxSerialNumber.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " SerialNumber like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxSerialNumber.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxMatricola.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' Matricola is checked after serial number. When earlier fields
                                ' are blank it becomes the first condition and its combo is not
                                ' used, even if an item is selected.
                                StringaWhereSQL &= ComboBoxTipoRicercaMatricola.SelectedItem & " Matricola like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxMatricola.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " Matricola like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxMatricola.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxCodiceDocumento.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' The document code is searched in the NumeroBolla column with the
                                ' same contains-match as the other text fields.
                                StringaWhereSQL &= ComboBoxTipoRicercaCodiceDocumento.SelectedItem & " NumeroBolla like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxCodiceDocumento.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " NumeroBolla like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxCodiceDocumento.Text)) & "%'"
                            End If
                        End If
                        ' The date field is the only one that can be non-blank and still add
                        ' nothing. When IsDate rejects the text, a warning is shown and the field
                        ' is skipped. A search whose only filled field is an invalid date
                        ' therefore reaches the empty check further down.
                        If Trim(TextBoxDataDocumento.Text) <> "" Then
                            ' IsDate and the CType conversion below both read the text with the
                            ' current culture. The same typed text can give different days on
                            ' machines with different regional settings.
                            If IsDate(TextBoxDataDocumento.Text) Then
                                'Formatta la stringa data relativamente alla data bolla
                                DataBollaDate = CType(TextBoxDataDocumento.Text, Date)
                                ' Each part is padded on the left and cut to a fixed width, so
                                ' year 7 becomes '0007' and month 3 becomes '03'. This gives the
                                ' four-two-two digit order that the ODBC { d '…' } date literal
                                ' below takes.
                                AnnoDataBolla = Strings.Right("0000" & CType(DataBollaDate.Year, String), 4)
                                MeseDataBolla = Strings.Right("00" & CType(DataBollaDate.Month, String), 2)
                                GiornoDataBolla = Strings.Right("00" & CType(DataBollaDate.Day, String), 2)
                                If StringaWhereSQL <> "" Then
                                    ' This is an equality test on a date literal, not a LIKE, so
                                    ' the combo's connector joins an exact comparison instead of a
                                    ' pattern.
                                    StringaWhereSQL &= ComboBoxTipoRicercaDataDocumento.SelectedItem & " DataBolla = { d '" & AnnoDataBolla & "-" & MeseDataBolla & "-" & GiornoDataBolla & "' }"
                                Else
                                    StringaWhereSQL &= " DataBolla = { d '" & AnnoDataBolla & "-" & MeseDataBolla & "-" & GiornoDataBolla & "' }"
                                End If
                            Else
                                ' After the warning the handler goes on. The other filled fields
                                ' still build the search, and only the date is left out.
                                MsgBox(My.Resources.Resources.Il_campo_Data_documento_non_contiene_una_data_valida_La_ricerca_sarà_effettuata_non_tenendo_conto_del_valore_inserito, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                            End If
                        End If
                        If Trim(TextBoxDescrizioneHardware.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' The hardware description uses the same contains-match. Its place
                                ' after the date block means its combo joins it to the date
                                ' condition when that was added.
                                StringaWhereSQL &= ComboBoxTipoRicercaDescrizioneHardware.SelectedItem & " DescrizioneHardware like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxDescrizioneHardware.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " DescrizioneHardware like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxDescrizioneHardware.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' The MAC address is matched as free text with wildcards, so a
                                ' partial address or one written with different separators matches
                                ' only where the stored text contains exactly that sequence.
                                StringaWhereSQL &= ComboBoxTipoRicercaIndirizzoMAC.SelectedItem & " IndirizzoMAC like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoMAC.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " IndirizzoMAC like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoMAC.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' IPv4 and IPv6 addresses are also treated as text. A partial
                                ' address such as the first octets matches every stored address
                                ' that contains it anywhere, not only addresses that start with
                                ' it.
                                StringaWhereSQL &= ComboBoxTipoRicercaIndirizzoIPv4.SelectedItem & " IndirizzoIPv4 like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoIPv4.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " IndirizzoIPv4 like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoIPv4.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaIndirizzoIPv6.SelectedItem & " IndirizzoIPv6 like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoIPv6.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " IndirizzoIPv6 like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoIPv6.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxNote.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' Connectors are chained without brackets, so SQL operator
                                ' precedence applies: if A, B and C are joined by or and then by
                                ' and, the database reads A or (B and C).
                                StringaWhereSQL &= ComboBoxTipoRicercaNote.SelectedItem & " Note like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxNote.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " Note like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxNote.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxPartNumber.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' Part number is the only hardware criterion written with a table
                                ' name. It tests ModelliHardware, the inner-joined model table,
                                ' and not Hardware.
                                StringaWhereSQL &= ComboBoxTipoRicercaPartNumber.SelectedItem & " ModelliHardware.PartNumber like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxPartNumber.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " ModelliHardware.PartNumber like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxPartNumber.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxUUID.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' The UUID is compared by equality with the parsed Guid's
                                ' hyphenated text, not with the raw box text. Any input form the
                                ' Guid constructor accepts, for example with braces, is turned
                                ' into one standard form first.
                                StringaWhereSQL &= ComboBoxTipoRicercaUUID.SelectedItem & " UUID = '" & UUIDDaCercare.ToString & "'"
                            Else
                                StringaWhereSQL &= " UUID = '" & UUIDDaCercare.ToString & "'"
                            End If
                        End If
                        If Trim(TextBoxIMEI.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' IMEI, PUK and MSISDN follow the same contains-match pattern.
                                ' Their blocks come last, so their combos join them to whatever
                                ' hardware condition came before.
                                StringaWhereSQL &= ComboBoxTipoRicercaIMEI.SelectedItem & " IMEI like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxIMEI.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " IMEI like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxIMEI.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxPUK.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaPUK.SelectedItem & " PUK like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxPUK.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " PUK like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxPUK.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxMSISDN.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaMSISDN.SelectedItem & " MSISDN like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxMSISDN.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " MSISDN like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxMSISDN.Text)) & "%'"
                            End If
                        End If
                        ' After the earlier non-blank check has passed, only the skipped date can
                        ' leave this empty. Exit Sub here returns before DoEvents at the end of
                        ' the handler.
                        If StringaWhereSQL = "" Then
                            MsgBox(My.Resources.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                            Exit Sub
                        End If

                        'Compone le query
                        'Query per count
                        StringaCountSQLRitorno = "Select count(*) as NumeroRecord"
                        ' The count uses the same three inner joins as the record query. Hardware
                        ' with no matching organisation, workstation or model row is left out of
                        ' both, so the count agrees with the rows returned.
                        StringaCountSQLRitorno &= " from Hardware"
                        StringaCountSQLRitorno &= " inner join Organizzazioni"
                        StringaCountSQLRitorno &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaCountSQLRitorno &= " inner join Postazioni"
                        StringaCountSQLRitorno &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        ' Hardware is matched to its workstation on both organisation and
                        ' workstation identifier, so a workstation identifier is only matched
                        ' within the same organisation.
                        StringaCountSQLRitorno &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        StringaCountSQLRitorno &= " inner join ModelliHardware"
                        StringaCountSQLRitorno &= "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                        StringaCountSQLRitorno &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                        StringaCountSQLRitorno &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                        StringaCountSQLRitorno &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"
                        If Trim(StringaAmbitoRicercaSQL) <> "" Then
                            ' The user conditions are put in brackets before the scope is added
                            ' with and, so an or among them cannot escape the scope. Without a
                            ' scope, the conditions are added with no brackets after where.
                            StringaCountSQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaCountSQLRitorno &= " where " & StringaWhereSQL
                        End If

                        'Query per record set
                        StringaQuerySQLRitorno = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
                        StringaQuerySQLRitorno &= " Postazioni.SIDArea, Postazioni.SIDSito,"
                        StringaQuerySQLRitorno &= " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                        StringaQuerySQLRitorno &= " Hardware.SIDPostazione, Hardware.SIDHardware,"
                        StringaQuerySQLRitorno &= " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                        StringaQuerySQLRitorno &= " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
                        StringaQuerySQLRitorno &= " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                        StringaQuerySQLRitorno &= " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                        StringaQuerySQLRitorno &= " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                        StringaQuerySQLRitorno &= " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                        StringaQuerySQLRitorno &= " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                        StringaQuerySQLRitorno &= " Hardware.DataUltimoAggiornamentoAutomatico, "
                        StringaQuerySQLRitorno &= " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                        StringaQuerySQLRitorno &= " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                        StringaQuerySQLRitorno &= " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                        StringaQuerySQLRitorno &= " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                        StringaQuerySQLRitorno &= " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                        StringaQuerySQLRitorno &= " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.VelocitàCPU,"
                        StringaQuerySQLRitorno &= " Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                        StringaQuerySQLRitorno &= " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS,"
                        StringaQuerySQLRitorno &= " Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                        ' suser_sname turns each stored operator SID into a login name on the
                        ' server, so the result holds names under the given aliases and not binary
                        ' SIDs.
                        StringaQuerySQLRitorno &= " suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica, Hardware.DataModifica,"
                        ' dbo.FNWarrantyExpiration is called by the database for each returned
                        ' row, with the hardware's organisation and identifier. It appears only in
                        ' the record query and not in the count.
                        StringaQuerySQLRitorno &= " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
                        StringaQuerySQLRitorno &= " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                        StringaQuerySQLRitorno &= " suser_sname(Hardware.SIDOperatoreCreazione) as LoginOperatoreCreazione, Hardware.DataCreazione,"
                        StringaQuerySQLRitorno &= " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                        StringaQuerySQLRitorno &= " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
                        StringaQuerySQLRitorno &= " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
                        StringaQuerySQLRitorno &= " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
                        StringaQuerySQLRitorno &= " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"
                        ' The from and join part is written out again here, text for text,
                        ' matching the count query above. A change to one must be made to the
                        ' other too, or the count and the rows will stop matching.
                        StringaQuerySQLRitorno &= " from Hardware"
                        StringaQuerySQLRitorno &= " inner join Organizzazioni"
                        StringaQuerySQLRitorno &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaQuerySQLRitorno &= " inner join Postazioni"
                        StringaQuerySQLRitorno &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaQuerySQLRitorno &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        StringaQuerySQLRitorno &= " inner join ModelliHardware"
                        StringaQuerySQLRitorno &= "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                        StringaQuerySQLRitorno &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                        StringaQuerySQLRitorno &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                        StringaQuerySQLRitorno &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"
                        If Trim(StringaAmbitoRicercaSQL) <> "" Then
                            ' Same bracketing as in the count query: user conditions first, then
                            ' the scope.
                            StringaQuerySQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaQuerySQLRitorno &= " where " & StringaWhereSQL
                        End If
                        ' Only the record query is sorted, because the count does not need an
                        ' order. After this the form closes, which ends a modal ShowDialog. On
                        ' this tab the four fallback strings are not assigned and keep whatever
                        ' they held before.
                        StringaQuerySQLRitorno &= " order by Organizzazioni.DescrizioneOrganizzazione"

                        'Chiude il form
                        Me.Close()
                    Else
                        MsgBox(My.Resources.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                    End If

                ' Unlike the other tabs, this one sets the workstation type only after the
                ' criteria check passes, so an empty attempt here leaves TipoQueryRicerca as it
                ' was.
                Case Is = TabPagePostazioni.Name
                    'Query ricerca postazioni
                    If Trim(TextBoxDescrizionePostazione.Text) <> "" Or Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or Trim(TextBoxTelefono.Text) <> "" Or Trim(TextBoxTelefono2.Text) <> "" Or Trim(TextBoxTelefonoMobile.Text) <> "" Or Trim(TextBoxTelefonoFax.Text) <> "" Or Trim(TextBoxTelefonoAbitazione.Text) <> "" Or Trim(TextBoxTelefonoAbitazione2.Text) <> "" Or Trim(TextBoxeMail.Text) <> "" Or Trim(TextBoxNotePostazione.Text) <> "" Then
                        ' Each of the ten fields tested above adds a condition when it is
                        ' non-blank, using the same Trim test. The where clause therefore cannot
                        ' be empty on this path, and no later empty check is needed.
                        TipoQueryRicerca = TipoRicerca.RICERCA_POSTAZIONE
                        StringaWhereSQL = ""
                        If Trim(TextBoxDescrizionePostazione.Text) <> "" Then
                            ' The workstation description is the first possible condition and
                            ' never uses a combo, in the same way NetBIOS does on the hardware
                            ' tab.
                            StringaWhereSQL &= " DescrizionePostazione like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxDescrizionePostazione.Text)) & "%'"
                        End If
                        If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
                            'Scrive l'utente di dominio cercato come SID in modo da velocizzare la query
                            'e renderla indipendente dal nome dell'utente
                            If StringaWhereSQL <> "" Then
                                ' The typed name goes to suser_sid, which the server resolves to a
                                ' login SID, and that SID is compared with the stored column.
                                ' Replace doubles each single quote so that a name containing one
                                ' stays inside the string literal. This is an equality test, so
                                ' partial names never match.
                                StringaWhereSQL &= ComboBoxTipoRicercaUtenteDominioAssociato.SelectedItem & " SIDUtenteDominioAssociato = suser_sid('" & Replace(Trim(TextBoxUtenteDominioAssociato.Text), "'", "''") & "')"
                            Else
                                StringaWhereSQL &= " SIDUtenteDominioAssociato = suser_sid('" & Replace(Trim(TextBoxUtenteDominioAssociato.Text), "'", "''") & "')"
                            End If
                        End If
                        If Trim(TextBoxTelefono.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' The phone fields each get their own contains-match and combo.
                                ' Their fixed order decides which combo joins each one to the
                                ' condition before it.
                                StringaWhereSQL &= ComboBoxTipoRicercaTelefono.SelectedItem & " Telefono like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefono.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " Telefono like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefono.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxTelefono2.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaTelefono2.SelectedItem & " Telefono2 like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefono2.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " Telefono2 like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefono2.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxTelefonoMobile.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaTelefonoMobile.SelectedItem & " TelefonoMobile like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoMobile.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " TelefonoMobile like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoMobile.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxTelefonoFax.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaTelefonoFax.SelectedItem & " TelefonoFax like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoFax.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " TelefonoFax like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoFax.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaTelefonoAbitazione.SelectedItem & " TelefonoAbitazione like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoAbitazione.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " TelefonoAbitazione like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoAbitazione.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaTelefonoAbitazione2.SelectedItem & " TelefonoAbitazione2 like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoAbitazione2.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " TelefonoAbitazione2 like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoAbitazione2.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxeMail.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' The e-mail address uses a contains-match, so a domain part alone
                                ' matches every address that contains it.
                                StringaWhereSQL &= ComboBoxTipoRicercaEMail.SelectedItem & " EMail like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxeMail.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " EMail like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxeMail.Text)) & "%'"
                            End If
                        End If
                        If Trim(TextBoxNotePostazione.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaNotePostazione.SelectedItem & " NotePostazione like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxNotePostazione.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " NotePostazione like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxNotePostazione.Text)) & "%'"
                            End If
                        End If
                        ' The user conditions are put in brackets and then always limited to rows
                        ' whose SIDArea differs from GUID_SISTEMA, so workstations in that area
                        ' never appear, whatever was typed. For example, ' Telefono like …'
                        ' becomes '( Telefono like …)   and SIDArea <> '…''.
                        StringaWhereSQL = "(" & StringaWhereSQL & ")   and SIDArea <> '" & GUID_SISTEMA.ToString & "'"

                        'Compone le query
                        'Query per count
                        StringaCountSQLRitorno = "Select count(*) as NumeroRecord"
                        ' The workstation queries read only Postazioni. Column names here and in
                        ' the scope need no join, and the count is the number of rows the record
                        ' query returns.
                        StringaCountSQLRitorno &= " from Postazioni"
                        If Trim(StringaAmbitoRicercaSQL) <> "" Then
                            ' The scope is bracketed and added with and after the combined user
                            ' conditions and area exclusion, so all three parts must hold for a
                            ' row to be counted.
                            StringaCountSQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaCountSQLRitorno &= " where " & StringaWhereSQL
                        End If

                        'Query per record set
                        StringaQuerySQLRitorno = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,"
                        StringaQuerySQLRitorno &= " SIDPiano, SIDRoom, SIDPostazione, Contenitore, DescrizionePostazione,"
                        StringaQuerySQLRitorno &= " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica,"
                        ' suser_sname(SIDUtenteDominioAssociato) has no alias, so that result
                        ' column has no name and can only be read by its position.
                        StringaQuerySQLRitorno &= " DataModifica, suser_sname(SIDUtenteDominioAssociato), EMail,"
                        StringaQuerySQLRitorno &= " Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, NotePostazione,"
                        StringaQuerySQLRitorno &= " SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
                        StringaQuerySQLRitorno &= " SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione"
                        StringaQuerySQLRitorno &= " from Postazioni"
                        If Trim(StringaAmbitoRicercaSQL) <> "" Then
                            StringaQuerySQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaQuerySQLRitorno &= " where " & StringaWhereSQL
                        End If
                        ' The results are sorted by description, and the form then closes without
                        ' assigning the four fallback strings.
                        StringaQuerySQLRitorno &= " order by DescrizionePostazione"

                        'Chiude il form
                        Me.Close()
                    Else
                        MsgBox(My.Resources.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                    End If

                ' As on the hardware tab, the ticket type is set before the check. The outer test
                ' uses Trim on all three boxes, but the two number boxes are then tested with Val,
                ' so the two tests can give different answers.
                Case Is = TabPageChiamate.Name
                    'Query ricerca ticket
                    TipoQueryRicerca = TipoRicerca.RICERCA_TICKET
                    'Controlla i parametri, se almeno uno è > "" allora la query è valida
                    If Trim(TextBoxNumeroChiamata.Text) <> "" Or Trim(TextBoxAnnoRiferimento.Text) <> "" Or Trim(TextBoxNoteGuasto.Text) <> "" Then
                        StringaWhereSQL = ""
                        ' Val reads the leading numeric part and gives 0 for text that does not
                        ' start with a number. A value such as '0' or 'abc' passes the outer test
                        ' but adds no condition. Str puts a space before a non-negative number:
                        ' Val('42x') is 42, and Str turns it into ' 42', which also keeps it apart
                        ' from the = sign.
                        If Val(TextBoxNumeroChiamata.Text) <> 0 Then
                            StringaWhereSQL &= " NumeroChiamata = " & Str(Val(TextBoxNumeroChiamata.Text))
                        End If
                        If Val(TextBoxAnnoRiferimento.Text) <> 0 Then
                            If StringaWhereSQL <> "" Then
                                ' A negative or fractional value is written just as Val returns
                                ' it. For example, '-3' gives an AnnoRiferimento = -3 condition,
                                ' and '1.5' gives 1.5.
                                StringaWhereSQL &= ComboBoxTipoRicercaAnnoRiferimento.SelectedItem & " AnnoRiferimento = " & Str(Val(TextBoxAnnoRiferimento.Text))
                            Else
                                StringaWhereSQL &= " AnnoRiferimento = " & Str(Val(TextBoxAnnoRiferimento.Text))
                            End If
                        End If
                        If Trim(TextBoxNoteGuasto.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                ' The fault notes are the only text criterion on this tab. They
                                ' use the same formatting and wildcards as the hardware and
                                ' workstation fields.
                                StringaWhereSQL &= ComboBoxTipoRicercaNoteGuasto.SelectedItem & " NoteGuasto like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxNoteGuasto.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " NoteGuasto like '%" & SP.FormattaStringaPerQuerySQL(Trim(TextBoxNoteGuasto.Text)) & "%'"
                            End If
                        End If
                        ' Reached when the number boxes held only zero or text that Val does not
                        ' read as a number, and the notes box was blank.
                        If StringaWhereSQL = "" Then
                            MsgBox(My.Resources.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                            Exit Sub
                        End If

                        'Compone le query
                        'Query per count
                        StringaCountSQLRitorno = "Select count(*) as NumeroRecord"
                        ' Each ticket query joins its source to Organizzazioni, Hardware and
                        ' Postazioni with inner joins. Tickets whose hardware row, or whose
                        ' hardware's workstation row, is missing are left out of both the count
                        ' and the rows.
                        StringaCountSQLRitorno &= " from StoricoChiamate"
                        StringaCountSQLRitorno &= " inner join Organizzazioni"
                        StringaCountSQLRitorno &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaCountSQLRitorno &= " inner join Hardware"
                        StringaCountSQLRitorno &= " on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaCountSQLRitorno &= " and StoricoChiamate.SIDHardware = Hardware.SIDHardware)"
                        StringaCountSQLRitorno &= " inner join Postazioni"
                        StringaCountSQLRitorno &= " on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        ' The workstation is found through Hardware.SIDPostazione, so the scope
                        ' filters tickets by the workstation of the ticket's hardware.
                        StringaCountSQLRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        If Trim(StringaAmbitoRicercaSQL) <> "" Then
                            StringaCountSQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaCountSQLRitorno &= " where " & StringaWhereSQL
                        End If

                        'Query per record set
                        StringaQuerySQLRitorno = "Select StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.NumeroChiamata, StoricoChiamate.SIDHardware,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.EmailContatto,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.SIDContratto, StoricoChiamate.SIDPriorità, StoricoChiamate.SIDCopertura,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.DataApertura,"
                        StringaQuerySQLRitorno &= " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.DataAssegnazione,"
                        StringaQuerySQLRitorno &= " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
                        StringaQuerySQLRitorno &= " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.DataSospensione,"
                        StringaQuerySQLRitorno &= " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione, StoricoChiamate.DataChiusura,"
                        StringaQuerySQLRitorno &= " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.SIDRiparazione,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.NoteRiparazione, StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3,"
                        StringaQuerySQLRitorno &= " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.DataModifica,"
                        ' dbo.FNDateResponseLimit and dbo.FNDateFixLimit receive the same eight
                        ' arguments in the same order and differ only in the function called. Both
                        ' are evaluated by the database for each returned row.
                        StringaQuerySQLRitorno &= " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.AnnoRiferimento,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.NumeroChiamata,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.SIDContratto,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.SIDCopertura,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.SIDPriorità,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.SIDHardware,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.DataApertura) as DataResponseLimite,"
                        StringaQuerySQLRitorno &= " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.AnnoRiferimento,"
                        StringaQuerySQLRitorno &= " StoricoChiamate.NumeroChiamata,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.SIDContratto,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.SIDCopertura,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.SIDPriorità,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.SIDHardware,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.DataApertura) as DataFixLimite"
                        ' The leading comma continues the select list after the DataFixLimite
                        ' alias. Without it, the two expressions would run together with no
                        ' separator.
                        StringaQuerySQLRitorno &= "  ,dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
                        StringaQuerySQLRitorno &= "  StoricoChiamate.AnnoRiferimento,"
                        StringaQuerySQLRitorno &= "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"
                        StringaQuerySQLRitorno &= " from StoricoChiamate"
                        StringaQuerySQLRitorno &= " inner join Organizzazioni"
                        StringaQuerySQLRitorno &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaQuerySQLRitorno &= " inner join Hardware"
                        StringaQuerySQLRitorno &= " on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaQuerySQLRitorno &= " and StoricoChiamate.SIDHardware = Hardware.SIDHardware)"
                        StringaQuerySQLRitorno &= " inner join Postazioni"
                        StringaQuerySQLRitorno &= " on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaQuerySQLRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        ' The same where clause text as in the count query, so the count and the
                        ' rows cover the same tickets.
                        If Trim(StringaAmbitoRicercaSQL) <> "" Then
                            StringaQuerySQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaQuerySQLRitorno &= " where " & StringaWhereSQL
                        End If
                        ' Rows come back sorted by organisation description, then by reference
                        ' year, then by call number.
                        StringaQuerySQLRitorno &= " order by Organizzazioni.DescrizioneOrganizzazione,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.AnnoRiferimento,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.NumeroChiamata"

                        'Query per record set chiamate "fallback: solo chiamate in cui l'utente è assegnato o in cui è
                        'lo SDM che ha aperto la chiamata e non ve ne sono "da fare"
                        StringaCountChiamateFallBackApertePiùMieRitorno = "Select count(*) as NumeroRecord"
                        ' The two fallback pairs repeat the main ticket pair join for join,
                        ' changing only the source from StoricoChiamate to a view. The where
                        ' clause is the same text, so every column named in the user conditions
                        ' and the scope must exist in each source.
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " inner join Organizzazioni"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " inner join Hardware"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " inner join Postazioni"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        If Trim(StringaAmbitoRicercaSQL) <> "" Then
                            ' Same bracketing as the main ticket queries: user conditions first,
                            ' scope second.
                            StringaCountChiamateFallBackApertePiùMieRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaCountChiamateFallBackApertePiùMieRitorno &= " where " & StringaWhereSQL
                        End If

                        'Query per record set chiamate "fallback: solo chiamate in cui l'utente è assegnato o in cui è
                        'lo SDM che ha aperto la chiamata e non ve ne sono "da fare"
                        StringaQueryChiamateFallBackApertePiùMieRitorno = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione, VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata, VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto, VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.EmailContatto,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto, VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità, VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto, VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione, VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione, VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "  VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "  VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " inner join Organizzazioni"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " inner join Hardware"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " inner join Postazioni"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        If Trim(StringaAmbitoRicercaSQL) <> "" Then
                            ' The same where clause text as the fallback count above, so these two
                            ' also describe the same set of tickets.
                            StringaQueryChiamateFallBackApertePiùMieRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaQueryChiamateFallBackApertePiùMieRitorno &= " where " & StringaWhereSQL
                        End If
                        ' Same ordering as the main ticket query, using the view's columns for
                        ' year and call number.
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " order by Organizzazioni.DescrizioneOrganizzazione,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata"

                        'Query per record set chiamate "fallback: solo chiamate in cui l'utente è assegnato
                        StringaCountChiamateFallBackSoloMieRitorno = "Select count(*) as NumeroRecord"
                        ' The second fallback pair reads VWStoricoChiamateAssegnateAMe with the
                        ' same joins, conditions and ordering as the pair above.
                        StringaCountChiamateFallBackSoloMieRitorno &= " from VWStoricoChiamateAssegnateAMe"
                        StringaCountChiamateFallBackSoloMieRitorno &= " inner join Organizzazioni"
                        StringaCountChiamateFallBackSoloMieRitorno &= "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaCountChiamateFallBackSoloMieRitorno &= " inner join Hardware"
                        StringaCountChiamateFallBackSoloMieRitorno &= " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaCountChiamateFallBackSoloMieRitorno &= " and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                        StringaCountChiamateFallBackSoloMieRitorno &= " inner join Postazioni"
                        StringaCountChiamateFallBackSoloMieRitorno &= " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaCountChiamateFallBackSoloMieRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        If Trim(StringaAmbitoRicercaSQL) <> "" Then
                            StringaCountChiamateFallBackSoloMieRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaCountChiamateFallBackSoloMieRitorno &= " where " & StringaWhereSQL
                        End If

                        'Query per record set chiamate "fallback: solo chiamate in cui l'utente è assegnato
                        StringaQueryChiamateFallBackSoloMieRitorno = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione, VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.NumeroChiamata, VWStoricoChiamateAssegnateAMe.SIDHardware,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.NomeContatto, VWStoricoChiamateAssegnateAMe.TelefonoContatto,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.EmailContatto,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDContratto, VWStoricoChiamateAssegnateAMe.SIDPriorità, VWStoricoChiamateAssegnateAMe.SIDCopertura,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.DataApertura,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDGuasto, VWStoricoChiamateAssegnateAMe.NoteGuasto,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto, VWStoricoChiamateAssegnateAMe.DataAssegnazione,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.DataSospensione,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDSospensione, VWStoricoChiamateAssegnateAMe.NoteSospensione, VWStoricoChiamateAssegnateAMe.DataChiusura,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDRiparazione,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.NoteRiparazione, VWStoricoChiamateAssegnateAMe.SIDFlag1, VWStoricoChiamateAssegnateAMe.NoteFlag1,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDFlag2, VWStoricoChiamateAssegnateAMe.NoteFlag2,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDFlag3, VWStoricoChiamateAssegnateAMe.NoteFlag3,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.DataModifica,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " from VWStoricoChiamateAssegnateAMe"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " inner join Organizzazioni"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " inner join Hardware"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " inner join Postazioni"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        If Trim(StringaAmbitoRicercaSQL) <> "" Then
                            ' The where clause is the same as in every other ticket query, so all
                            ' six ticket strings filter by the same conditions and scope.
                            StringaQueryChiamateFallBackSoloMieRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaQueryChiamateFallBackSoloMieRitorno &= " where " & StringaWhereSQL
                        End If
                        ' Same three-key ordering as the other ticket record queries.
                        StringaQueryChiamateFallBackSoloMieRitorno &= " order by Organizzazioni.DescrizioneOrganizzazione,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"

                        'Chiude il form
                        Me.Close()
                    Else
                        ' A blank search on the ticket tab ends here with a message. Every path
                        ' except the two empty-where exits then reaches DoEvents, which lets the
                        ' form process pending window messages before the handler returns. Because
                        ' the form is not closed on a failed check, the user can change the fields
                        ' and press OK again.
                        MsgBox(My.Resources.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                    End If

            End Select
        End If

        'Squeeza le code
        Application.DoEvents()
    End Sub

End Class
