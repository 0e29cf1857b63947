' Validates the asset search form and turns its filled-in fields into SQL text: a count query and
' a row query for whichever tab is selected (hardware, workstations or calls). For calls it also
' builds two more count and row pairs over narrower views. The UUID and domain-user checks run
' first; if either fails, nothing is built and the form stays open. Otherwise a scope clause is
' built once from the organization-to-workstation hierarchy and ANDed onto every WHERE. Results
' are left in form-level fields (the query strings and TipoQueryRicerca), and the form closes only
' when a query was actually built.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.ModuloInizio

Partial Public Class FormRicercaElementi301
    Inherits Form

#Region " Codice relativo alla disposizione delle finestre." 'GUI2Code collapsed="0"
    '''<summary>
    ''' Evento associato all'azione di conferma delle ricerca di asset.
    ''' L'evento controlla la correttezza formale dei campi della form per la ricerca degli
    ''' asset e, se corretti, prepara le query sql di ricerca e di conteggio sulla base della scheda
    ''' selezionata (hardware, postazioni o chiamate), quindi chiude la form.
    ''' </summary>
    ''' <param name="sender">Oggetto sorgente dell'evento.</param>
    ''' <param name="e">Argomento dell'evento.</param>
    '''<remarks>Modulo introdotto nella versione 2.5.7 del 08/04/2011</remarks>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Parsed value of TextBoxDataDocumento. It is set only when IsDate accepts the text, and
        ' the three zero-padded parts below are taken from it to write an ODBC date literal.
        Dim DataDocumentoFinale As Date = Nothing
        ' Year, month and day text of the document date, padded to 4, 2 and 2 digits so the
        ' literal reads yyyy-mm-dd whatever format the user typed.
        Dim AnnoDataDocumento As String = ""
        Dim MeseDataDocumento As String = ""
        Dim GiornoDataDocumento As String = ""
        ' Holds the UUID parsed from TextBoxUUID. It is read only in the hardware tab when that
        ' box is non-blank. Reaching that point means the parse in the Try below succeeded,
        ' because a parse failure sets ErroreRilevato and skips all query building.
        Dim UUIDCercato As Guid = New Guid("00000000-0000-0000-0000-000000000000")
        ' Set by either validation step. When True the whole Select Case is skipped, no query
        ' field is rewritten and the form is not closed, so the user can correct the input in
        ' place.
        Dim ErroreRilevato As Boolean = False
        ' Passed to IsUserAD along with the user name; the message box shown on failure uses a
        ' fixed resource string, not this text.
        Dim DescrizioneErroreRilevato As String = ""
        ' One SP instance serves the whole handler, using the connection timeout held in
        ' ConnectionTimeOut_internal. It performs the domain-user check and formats every value
        ' placed inside a like pattern through FormattaStringaPerQuerySQL.
        Dim ProcSP = New SP(ConnectionTimeOut_internal)

        'Svuoto l'attributo dell'ambito supplementare.
        StringaAmbitoRicercaSQL = ""

        'Se impostato faccio il check di validità del UUID
        If Trim(TextBoxUUID.Text) <> "" Then

            ' New Guid(String) throws when the text is not a recognised GUID format, and the
            ' exception message is shown as it is. The check runs whichever tab is selected, so a
            ' malformed value left in this box also blocks workstation and call searches.
            Try
                'Converto le stringhe in Guid in modo da testarne la validità.
                UUIDCercato = New Guid(TextBoxUUID.Text)
            Catch ex As Exception
                'Qui gestisco l'eccezzioni
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ' Only flags the error and carries on, so the domain-user check below still runs
                ' and can show its own message in the same click.
                ErroreRilevato = True
            End Try
        End If

        'Se impostato l'utente di dominio associato, verifico che sia corretto.
        If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
            ' IsUserAD is asked, on the configured server and database, whether the trimmed text
            ' names a domain user. As with the UUID, the check is not limited to the workstation
            ' tab, where the value is actually used as a filter.
            If Not ProcSP.IsUserAD(NomeServer_internal, NomeDataBase_internal, Trim(TextBoxUtenteDominioAssociato.Text), DescrizioneErroreRilevato) Then
                MsgBox(My.Resources.Resources.L_utente_specificato_non_è_un_utente_di_dominio_valido, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ' Both failures can be flagged in one click, and either one alone stops query
                ' building.
                ErroreRilevato = True
            End If
        End If

        ' Everything from here on runs only after both checks pass. StringaAmbitoRicercaSQL was
        ' emptied before validation, so a scope left over from an earlier click never carries into
        ' this one, even when no scope is set now.
        If Not ErroreRilevato Then
            'Se l'ambito è stato esplicitato, lo aggiungo alla ricerca.
            If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then
                'Inizializzo la query sql con le condizioni relative all'ambito da ricercare.
                StringaAmbitoRicercaSQL &= " Postazioni.SIDOrganizzazione = '" & SIDOrganizzazioneAmbito_internal.ToString & "'"
                ' The scope is a strict hierarchy: a deeper level is added only if every level
                ' above it is set. With organization and area set but the site equal to
                ' GUID_NULLO, the clause stops after the SIDArea condition, and any building,
                ' floor, room or workstation value is ignored.
                If SIDAreaAmbito_internal <> GUID_NULLO Then
                    'Se l'area è stata specificata compongo la stringa sql di conseguenza.
                    StringaAmbitoRicercaSQL &= " and Postazioni.SIDArea = '" & SIDAreaAmbito_internal.ToString & "'"
                    ' Each added condition is prefixed with ' and', so the clause is a pure
                    ' conjunction. It can therefore be wrapped in parentheses and ANDed with the
                    ' user criteria without changing its meaning.
                    If SIDSitoAmbito_internal <> GUID_NULLO Then
                        'Se il sito è stata specificato compongo la stringa sql di conseguenza.
                        StringaAmbitoRicercaSQL &= " and Postazioni.SIDSito = '" & SIDSitoAmbito_internal.ToString & "'"
                        ' All scope conditions are qualified with Postazioni., so every query that
                        ' appends this clause must have Postazioni in its FROM. Each of the three
                        ' query shapes below includes it, either directly or by join.
                        If SIDBuildingAmbito_internal <> GUID_NULLO Then
                            'Se il building è stata specificato compongo la stringa sql di conseguenza.
                            StringaAmbitoRicercaSQL &= " and Postazioni.SIDBuilding = '" & SIDBuildingAmbito_internal.ToString & "'"
                            ' When the whole chain is set, the clause holds seven conditions, from
                            ' organization down to workstation, each compared as a quoted GUID
                            ' string.
                            If SIDPianoAmbito_internal <> GUID_NULLO Then
                                'Se il piano è stata specificato compongo la stringa sql di conseguenza.
                                StringaAmbitoRicercaSQL &= " and Postazioni.SIDPiano = '" & SIDPianoAmbito_internal.ToString & "'"
                                If SIDRoomAmbito_internal <> GUID_NULLO Then
                                    'Se il room è stata specificato compongo la stringa sql di conseguenza.
                                    StringaAmbitoRicercaSQL &= " and Postazioni.SIDRoom = '" & SIDRoomAmbito_internal.ToString & "'"
                                    ' The workstation level is the deepest one; once it is set,
                                    ' the scope narrows the search to a single workstation inside
                                    ' the chosen room.
                                    If SIDPostazioneAmbito_internal <> GUID_NULLO Then
                                        'Se la postazione è stata specificata compongo la stringa sql di conseguenza.
                                        StringaAmbitoRicercaSQL &= " and Postazioni.SIDPostazione = '" & SIDPostazioneAmbito_internal.ToString & "'"
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' The branch is chosen by comparing the selected tab's Name with each page's Name. If
            ' the selected page matches none of the three, nothing is built, the form stays open
            ' and only DoEvents runs.
            Select Case TabControlRicerca.SelectedTab.Name
                ' Here TipoQueryRicerca is switched to hardware before the emptiness test. A click
                ' with every hardware box blank therefore still changes the search type, while
                ' leaving the previous query strings untouched and the form open.
                Case TabPageHardware.Name
                    'Imposto il tipo di ricerca
                    TipoQueryRicerca = TipoRicerca.RICERCA_HARDWARE

                    'Costruisco la stringa query in modo da specializzare la ricerca sull'oggetto hardware.
                    If Trim(TextBoxDescrizioneHardware.Text) <> "" Or
                        Trim(TextBoxSerialNumber.Text) <> "" Or
                        Trim(TextBoxMatricola.Text) <> "" Or
                        Trim(TextBoxDominioWorkgroup.Text) <> "" Or
                        Trim(TextBoxCodiceDocumento.Text) <> "" Or
                        Trim(TextBoxDataDocumento.Text) <> "" Or
                        Trim(TextBoxNomeNetBIOS.Text) <> "" Or
                        Trim(TextBoxIndirizzoMAC.Text) <> "" Or
                        Trim(TextBoxIndirizzoIPv4.Text) <> "" Or
                        Trim(TextBoxIndirizzoIPv6.Text) <> "" Or
                        Trim(TextBoxNote.Text) <> "" Or
                        Trim(TextBoxPartNumber.Text) <> "" Or
                        Trim(TextBoxUUID.Text) <> "" Then

                        ' StringaWhereSQL is a form-level field, so it is reset before any
                        ' criterion is appended. The first non-blank criterion is written bare.
                        ' Each later one is prefixed by the SelectedItem of its own
                        ' ComboBoxTipoRicerca control, concatenated directly, so that item must
                        ' read as a SQL logical operator for the clause to parse.
                        StringaWhereSQL = ""

                        ' NomeNetBIOS is tested first, so when present it is always the leading
                        ' criterion and is written without any connector.
                        If Trim(TextBoxNomeNetBIOS.Text) <> "" Then
                            ' Every text criterion here is a substring match: the trimmed value,
                            ' after FormattaStringaPerQuerySQL, is wrapped in '%...%'. For a value
                            ' the formatting leaves as it is, 'PC1' therefore matches 'PC10' and
                            ' 'XPC1' alike.
                            StringaWhereSQL &= " NomeNetBIOS like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxNomeNetBIOS.Text)) & "%'"
                        End If

                        ' The connector depends only on whether anything was written before this
                        ' criterion, not on which field it was. With only domain and serial number
                        ' filled in, the domain condition is written bare and the serial number
                        ' takes ComboBoxTipoRicercaSerialNumber's item.
                        If Trim(TextBoxDominioWorkgroup.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                '##MODIFY29072009 (Inizio) Aggiunta del filtry di ricerca
                                StringaWhereSQL &= ComboBoxTipoRicercaDominioWorkGroup.SelectedItem & " DominioWorkGroup like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxDominioWorkgroup.Text)) & "%'"
                                '#MODIFY29072009 (Fine)
                            Else
                                StringaWhereSQL &= " DominioWorkGroup like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxDominioWorkgroup.Text)) & "%'"
                            End If
                        End If

                        If Trim(TextBoxSerialNumber.Text) <> "" Then
                            ' Connectors are joined left to right with no parentheses, so SQL
                            ' precedence decides the grouping. With criteria A, B and C joined by
                            ' 'or' then 'and', the engine evaluates A or (B and C), because and
                            ' binds tighter than or.
                            If StringaWhereSQL <> "" Then
                                '##MODIFY29072009 (Inizio) Aggiunta del filtry di ricerca
                                StringaWhereSQL &= ComboBoxTipoRicercaSerialNumber.SelectedItem & " SerialNumber like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxSerialNumber.Text)) & "%'"
                                '#MODIFY29072009 (Fine)
                            Else
                                StringaWhereSQL &= " SerialNumber like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxSerialNumber.Text)) & "%'"
                            End If
                        End If

                        ' The order of these blocks fixes the order of the conditions and which
                        ' field is written bare. Moving a block changes which combo is consulted
                        ' and, when connectors are mixed, how the conditions group.
                        If Trim(TextBoxMatricola.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                '##MODIFY29072009 (Inizio) Aggiunta del filtry di ricerca
                                StringaWhereSQL &= ComboBoxTipoRicercaMatricola.SelectedItem & " Matricola like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxMatricola.Text)) & "%'"
                                '#MODIFY29072009 (Fine)
                            Else
                                StringaWhereSQL &= " Matricola like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxMatricola.Text)) & "%'"
                            End If
                        End If

                        ' The document code box filters the NumeroBolla column, again as a
                        ' substring match.
                        If Trim(TextBoxCodiceDocumento.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                '##MODIFY29072009 (Inizio) Aggiunta del filtry di ricerca
                                StringaWhereSQL &= ComboBoxTipoRicercaCodiceDocumento.SelectedItem & " NumeroBolla like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxCodiceDocumento.Text)) & "%'"
                                '#MODIFY29072009 (Fine)
                            Else
                                StringaWhereSQL &= " NumeroBolla like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxCodiceDocumento.Text)) & "%'"
                            End If
                        End If

                        ' The document date is matched by exact equality, not by like. IsDate
                        ' judges the text by the current culture settings, and only text it
                        ' accepts is converted and split into padded parts.
                        If Trim(TextBoxDataDocumento.Text) <> "" Then
                            'In questo caso devo gestire un caso di data e quindi esplicitamente recupero i campi anno, mese
                            'e giorno dalla data stessa, mettendo dei zero a sinistra.

                            'Verifico se il contenuto della Txbox impostato dall'utente è una data valida.
                            If IsDate(TextBoxDataDocumento.Text) Then
                                'Posso continuare la ricerca per data in quanto abbiamo al suo interno una data valida.
                                DataDocumentoFinale = CType(Me.TextBoxDataDocumento.Text, Date)

                                ' Right keeps the last N characters of the padded string. A
                                ' four-digit year passes through unchanged, and year 999 gives
                                ' Right("0000999", 4) = "0999".
                                AnnoDataDocumento = Microsoft.VisualBasic.Right("0000" & DataDocumentoFinale.Year, 4)
                                ' Month 4 becomes Right("004", 2) = "04", and month 12 becomes
                                ' Right("0012", 2) = "12". The day is padded the same way, so day
                                ' 7 gives "07".
                                MeseDataDocumento = Microsoft.VisualBasic.Right("00" & DataDocumentoFinale.Month, 2)
                                GiornoDataDocumento = Microsoft.VisualBasic.Right("00" & DataDocumentoFinale.Day, 2)

                                ' The finished condition is an ODBC date escape of the form { d
                                ' 'yyyy-mm-dd' }. The padding above guarantees the fixed widths
                                ' that form requires.
                                If StringaWhereSQL <> "" Then
                                    'Specializzo il tipo di collegamento dell'operazione logica da effettuare con gli altri criteri di ricerca.
                                    StringaWhereSQL &= Me.ComboBoxTipoRicercaDataDocumento.SelectedItem & " DataBolla = { d '" & AnnoDataDocumento & "-" & MeseDataDocumento & "-" & GiornoDataDocumento & "' }"
                                Else
                                    StringaWhereSQL &= " DataBolla = { d '" & AnnoDataDocumento & "-" & MeseDataDocumento & "-" & GiornoDataDocumento & "' }"
                                End If
                            Else
                                ' An unparseable date only produces a warning: the criterion is
                                ' dropped and the search goes on with the others. If the date was
                                ' the only filled box, StringaWhereSQL stays empty and the check
                                ' below exits with the form still open after the warning.
                                MsgBox(My.Resources.Il_campo_Data_documento_non_contiene_una_data_valida_La_ricerca_sarà_effettuata_non_tenendo_conto_del_valore_inserito, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                            End If
                        End If

                        If Trim(TextBoxDescrizioneHardware.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                '##MODIFY29072009 (Inizio) Aggiunta del filtry di ricerca
                                StringaWhereSQL &= ComboBoxTipoRicercaDescrizioneHardware.SelectedItem & " DescrizioneHardware like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxDescrizioneHardware.Text)) & "%'"
                                '#MODIFY29072009 (Fine)
                            Else
                                StringaWhereSQL &= " DescrizioneHardware like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxDescrizioneHardware.Text)) & "%'"
                            End If
                        End If

                        ' MAC and IP addresses are matched as substrings too, so a partial address
                        ' finds every stored address containing that text.
                        If Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                '##MODIFY29072009 (Inizio) Aggiunta del filtry di ricerca
                                StringaWhereSQL &= ComboBoxTipoRicercaIndirizzoMAC.SelectedItem & " IndirizzoMAC like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoMAC.Text)) & "%'"
                                '#MODIFY29072009 (Fine)
                            Else
                                StringaWhereSQL &= " IndirizzoMAC like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoMAC.Text)) & "%'"
                            End If
                        End If

                        If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                '##MODIFY29072009 (Inizio) Aggiunta del filtry di ricerca
                                StringaWhereSQL &= ComboBoxTipoRicercaIndirizzoIPv4.SelectedItem & " IndirizzoIPv4 like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoIPv4.Text)) & "%'"
                                '#MODIFY29072009 (Fine)
                            Else
                                StringaWhereSQL &= " IndirizzoIPv4 like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoIPv4.Text)) & "%'"
                            End If
                        End If

                        If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                '##MODIFY29072009 (Inizio) Aggiunta del filtry di ricerca
                                StringaWhereSQL &= ComboBoxTipoRicercaIndirizzoIPv6.SelectedItem & " IndirizzoIPv6 like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoIPv6.Text)) & "%'"
                                '#MODIFY29072009 (Fine)
                            Else
                                StringaWhereSQL &= " IndirizzoIPv6 like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoIPv6.Text)) & "%'"
                            End If
                        End If

                        If Trim(TextBoxNote.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                '##MODIFY29072009 (Inizio) Aggiunta del filtry di ricerca
                                StringaWhereSQL &= ComboBoxTipoRicercaNote.SelectedItem & " Note like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxNote.Text)) & "%'"
                                '#MODIFY29072009 (Fine)
                            Else
                                StringaWhereSQL &= " Note like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxNote.Text)) & "%'"
                            End If
                        End If

                        ' The part number is filtered on ModelliHardware, the table joined on the
                        ' four model keys, so hardware is selected through its model row.
                        If Trim(TextBoxPartNumber.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                '##MODIFY29072009 (Inizio) Aggiunta del filtry di ricerca
                                StringaWhereSQL &= ComboBoxTipoRicercaPartNumber.SelectedItem & " ModelliHardware.PartNumber like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxPartNumber.Text)) & "%'"
                                '#MODIFY29072009 (Fine)
                            Else
                                StringaWhereSQL &= " ModelliHardware.PartNumber like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxPartNumber.Text)) & "%'"
                            End If
                        End If

                        ' UUID is the only exact-match text criterion for hardware. The value
                        ' comes from UUIDCercato.ToString, the lowercase hyphenated form of the
                        ' parsed GUID, so braces or upper case typed by the user never reach the
                        ' SQL.
                        If Trim(TextBoxUUID.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                '##MODIFY29072009 (Inizio) Aggiunta del filtry di ricerca
                                StringaWhereSQL &= ComboBoxTipoRicercaUUID.SelectedItem & " UUID = '" & UUIDCercato.ToString & "'"
                                '#MODIFY29072009 (Fine)
                            Else
                                StringaWhereSQL &= " UUID = '" & UUIDCercato.ToString & "'"
                            End If
                        End If

                        ' Every box tested by the outer If adds a condition when non-blank, except
                        ' the date, which can be rejected. This check therefore catches the case
                        ' where only an invalid date was entered; it exits with the form open and
                        ' the previous query strings kept.
                        If StringaWhereSQL = "" Then
                            Exit Select
                        End If

                        'Adesso inizializzo la query di count da restituire e che ha il compito di effettuare
                        'la ricerca esclusivamente per il count dei record che rispondono ai criteri di ricerca.
                        '##MODIFY28042010 (Inizio)
                        '##MODIFY27012011 (Inizio)
                        StringaCountSQLRitorno = "Select count(*) as NumeroRecord"
                        ' The count query repeats the data query's FROM, joins and WHERE exactly,
                        ' so the count equals the number of rows the data query returns. A change
                        ' to one must be made to the other as well.
                        StringaCountSQLRitorno &= " from Hardware"
                        StringaCountSQLRitorno &= " inner join Organizzazioni"
                        StringaCountSQLRitorno &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        ' Postazioni is joined on organization and workstation together. This join
                        ' is what lets the Postazioni-qualified scope conditions apply to hardware
                        ' rows.
                        StringaCountSQLRitorno &= " inner join Postazioni"
                        StringaCountSQLRitorno &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"

                        StringaCountSQLRitorno &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        ' Being inner joins, these drop any hardware whose organization,
                        ' workstation or model row is absent, from the count and the list alike.
                        StringaCountSQLRitorno &= " inner join ModelliHardware"
                        StringaCountSQLRitorno &= "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                        StringaCountSQLRitorno &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                        StringaCountSQLRitorno &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                        StringaCountSQLRitorno &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"

                        ' The user criteria get their own parentheses before being ANDed with the
                        ' scope, so an 'or' among them cannot widen the result beyond the scope.
                        ' The result is (A or B) and (scope), rather than A or B and scope.
                        If Trim(StringaAmbitoRicercaSQL) <> "" Then
                            StringaCountSQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            ' With no scope, the WHERE holds only the criteria, without extra
                            ' parentheses.
                            StringaCountSQLRitorno &= " where " & StringaWhereSQL
                        End If
                        '##MODIFY27012011 (Fine)
                        '##MODIFY28042010 (Fine)

                        'Adesso inizializzo la query sql da restituire e che ha il compito di effettuare
                        'la ricerca effettiva dei record che rispondono ai criteri di ricerca.
                        '##MODIFY28042010 (Inizio)
                        '##MODIFY27012011 (Inizio)
                        StringaQuerySQLRitorno = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
                        ' Besides hardware columns and the organization description, the row
                        ' carries the workstation's place in the hierarchy, taken from Postazioni.
                        StringaQuerySQLRitorno &= " Postazioni.SIDArea, Postazioni.SIDSito,"
                        StringaQuerySQLRitorno &= " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                        StringaQuerySQLRitorno &= " Hardware.SIDPostazione, Hardware.SIDHardware,"
                        StringaQuerySQLRitorno &= " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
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
                        StringaQuerySQLRitorno &= " Hardware.NumeroCPU, Hardware.VelocitàCPU,"
                        StringaQuerySQLRitorno &= " Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                        StringaQuerySQLRitorno &= " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS,"
                        StringaQuerySQLRitorno &= " Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                        ' suser_sname turns the stored security identifiers into login names on
                        ' the server, so operator columns come back as readable logins under their
                        ' aliases.
                        StringaQuerySQLRitorno &= " suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica, Hardware.DataModifica,"
                        ' The warranty expiry is computed per row by the database function
                        ' FNWarrantyExpiration from the organization and hardware keys, and is
                        ' returned as DataScadenzaGaranzia.
                        StringaQuerySQLRitorno &= " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
                        StringaQuerySQLRitorno &= " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                        StringaQuerySQLRitorno &= " suser_sname(Hardware.SIDOperatoreCreazione) as LoginOperatoreCreazione, Hardware.DataCreazione,"
                        StringaQuerySQLRitorno &= " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata"
                        ' From here on, the FROM, joins and WHERE match the count query's exactly,
                        ' which keeps the count and the listed rows in step.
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
                            StringaQuerySQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaQuerySQLRitorno &= " where " & StringaWhereSQL
                        End If
                        '##MODIFY27012011 (Fine)
                        '##MODIFY28042010 (Fine)
                        StringaQuerySQLRitorno &= " order by Organizzazioni.DescrizioneOrganizzazione"

                        'Siccome ho effettuato la ricerca chiudo la finestra in modo che rimanga a disposizione solo quella destinata alle scansioni di ritorno.
                        Me.Close()
                    End If
                ' This branch sets TipoQueryRicerca only inside its If, unlike the hardware and
                ' call branches. A click with every workstation box blank therefore leaves the
                ' search type as it was.
                Case TabPagePostazioni.Name

                    ' No emptiness check is needed after building here: every box in this
                    ' condition adds a criterion when non-blank, so StringaWhereSQL always ends up
                    ' non-empty.
                    If Trim(TextBoxDescrizionePostazione.Text) <> "" Or
                        Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or
                        Trim(TextBoxTelefono.Text) <> "" Or
                        Trim(TextBoxTelefono2.Text) <> "" Or
                        Trim(TextBoxTelefonoMobile.Text) <> "" Or
                        Trim(TextBoxTelefonoFax.Text) <> "" Or
                        Trim(TextBoxTelefonoAbitazione.Text) <> "" Or
                        Trim(TextBoxTelefonoAbitazione2.Text) <> "" Or
                        Trim(TextBoxeMail.Text) <> "" Or
                        Trim(TextBoxNotePostazione.Text) <> "" Then

                        'Imposto il tipo di ricerca
                        TipoQueryRicerca = TipoRicerca.RICERCA_POSTAZIONE

                        ' The reset matters because StringaWhereSQL still holds whatever an
                        ' earlier click built.
                        StringaWhereSQL = ""

                        ' The description is tested first, so when present it is always written
                        ' without a connector.
                        If Trim(TextBoxDescrizionePostazione.Text) <> "" Then
                            StringaWhereSQL &= " DescrizionePostazione like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxDescrizionePostazione.Text)) & "%'"
                        End If

                        ' The associated user is matched by SID: suser_sid resolves the login name
                        ' on the server, and the row's SIDUtenteDominioAssociato is compared with
                        ' the result. Single quotes are doubled with Replace rather than
                        ' FormattaStringaPerQuerySQL, since the value is a string literal for
                        ' suser_sid, not a like pattern.
                        If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                '##MODIFY29072009 (Inizio) Aggiunta del filtry di ricerca
                                StringaWhereSQL &= ComboBoxTipoRicercaUtenteDominioAssociato.SelectedItem & " SIDUtenteDominioAssociato = suser_sid('" & Replace(Trim(Me.TextBoxUtenteDominioAssociato.Text), "'", "''") & "')"
                                '#MODIFY29072009 (Fine)
                            Else
                                StringaWhereSQL &= " SIDUtenteDominioAssociato = suser_sid('" & Replace(Trim(Me.TextBoxUtenteDominioAssociato.Text), "'", "''") & "')"
                            End If
                        End If

                        ' Phone, second phone, mobile, fax, the two home numbers and email all
                        ' follow the same substring rule, each with its own combo as connector.
                        If Trim(TextBoxTelefono.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaTelefono.SelectedItem & " Telefono like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefono.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " Telefono like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefono.Text)) & "%'"
                            End If
                        End If

                        If Trim(TextBoxTelefono2.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaTelefono2.SelectedItem & " Telefono2 like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefono2.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " Telefono2 like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefono2.Text)) & "%'"
                            End If
                        End If

                        If Trim(TextBoxTelefonoMobile.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaTelefonoMobile.SelectedItem & " TelefonoMobile like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoMobile.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " TelefonoMobile like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoMobile.Text)) & "%'"
                            End If
                        End If

                        If Trim(TextBoxTelefonoFax.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaTelefonoFax.SelectedItem & " TelefonoFax like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoFax.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " TelefonoFax like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoFax.Text)) & "%'"
                            End If
                        End If

                        If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaTelefonoAbitazione.SelectedItem & " TelefonoAbitazione like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoAbitazione.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " TelefonoAbitazione like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoAbitazione.Text)) & "%'"
                            End If
                        End If

                        If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaTelefonoAbitazione2.SelectedItem & " TelefonoAbitazione2 like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoAbitazione2.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " TelefonoAbitazione2 like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefonoAbitazione2.Text)) & "%'"
                            End If
                        End If

                        If Trim(TextBoxeMail.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaEMail.SelectedItem & " EMail like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxeMail.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " EMail like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxeMail.Text)) & "%'"
                            End If
                        End If

                        ' Notes are the last workstation criterion. Right after it, the whole set
                        ' is wrapped in parentheses and ANDed with the SIDArea exclusion, so the
                        ' exclusion holds even when the user criteria are joined by 'or'.
                        If Trim(TextBoxNotePostazione.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= ComboBoxTipoRicercaNotePostazione.SelectedItem & " NotePostazione like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxNotePostazione.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " NotePostazione like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(TextBoxNotePostazione.Text)) & "%'"
                            End If
                        End If

                        'Elimino le postazioni interne di sistema\appoggio\raccolta di nessun interesse per l'utente.
                        StringaWhereSQL = "(" & StringaWhereSQL & ")   and SIDArea <> '" & GUID_SISTEMA.ToString & "'"

                        'Adesso inizializzo la query di count da restituire e che ha il compito di effettuare
                        'la ricerca esclusivamente per il count dei record che rispondono ai criteri di ricerca.
                        StringaCountSQLRitorno = "Select count(*) as NumeroRecord"
                        ' Workstations need no joins, because the scope's Postazioni-qualified
                        ' conditions refer to this table directly. The WHERE ends up doubly
                        ' parenthesised, as ((criteria) and SIDArea <> '...') and (scope).
                        StringaCountSQLRitorno &= " from Postazioni"

                        If Trim(Me.StringaAmbitoRicercaSQL) <> "" Then
                            'Includo all'interno della ricerca che voglio effettuare anche l'ambito. 
                            StringaCountSQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaCountSQLRitorno &= " where " & StringaWhereSQL
                        End If

                        'Adesso inizializzo la query sql da restituire e che ha il compito di effettuare
                        'la ricerca effettiva dei record che rispondono ai criteri di ricerca.
                        StringaQuerySQLRitorno = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,"
                        StringaQuerySQLRitorno &= " SIDPiano, SIDRoom, SIDPostazione, Contenitore, DescrizionePostazione,"
                        StringaQuerySQLRitorno &= " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica,"
                        ' The associated user's login is returned through suser_sname with no
                        ' alias, so that result column has no name.
                        StringaQuerySQLRitorno &= " DataModifica, suser_sname(SIDUtenteDominioAssociato), EMail,"
                        StringaQuerySQLRitorno &= " Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, NotePostazione"

                        'Compongo la clausola From.
                        StringaQuerySQLRitorno &= " from Postazioni"

                        'Includo all'interno della ricerca che voglio effettuare anche l'ambito. 
                        If Trim(StringaAmbitoRicercaSQL) <> "" Then
                            StringaQuerySQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaQuerySQLRitorno &= " where " & StringaWhereSQL
                        End If

                        ' Rows are ordered by workstation description.
                        StringaQuerySQLRitorno &= " order by DescrizionePostazione"

                        'Siccome ho effettuato la ricerca chiudo la finestra in modo che rimanga a disposizione solo quella destinata alle scansioni di ritorno.
                        Me.Close()
                    End If
                ' As in the hardware branch, TipoQueryRicerca becomes ticket search before the
                ' emptiness test. Only this branch assigns the two fallback query pairs; the other
                ' branches leave them as they were.
                Case TabPageChiamate.Name

                    'Imposto il tipo di ricerca
                    TipoQueryRicerca = TipoRicerca.RICERCA_TICKET

                    ' Three boxes take part in call search: note text is a substring match, while
                    ' the call number and the year are numeric equalities.
                    If Trim(TextBoxNumeroChiamata.Text) <> "" Or
                        Trim(TextBoxAnnoRiferimento.Text) <> "" Or
                        Trim(TextBoxNoteGuasto.Text) <> "" Then

                        StringaWhereSQL = ""

                        ' Val reads the leading numeric part of the text and gives 0 when there is
                        ' none: '12' gives 12, '12abc' gives 12 and 'abc' gives 0. A zero result
                        ' adds no criterion, so call number 0 cannot be searched and a non-numeric
                        ' entry is dropped without a message.
                        If Val(Me.TextBoxNumeroChiamata.Text) <> 0 Then
                            ' Str writes a leading space before non-negative numbers, so 12
                            ' becomes ' NumeroChiamata =  12'. The value is numeric, so it is
                            ' written without quotes.
                            StringaWhereSQL &= " NumeroChiamata = " & Str(Val(TextBoxNumeroChiamata.Text))
                        End If

                        ' The year follows the same Val rule. With the number box blank or zero,
                        ' the year is the first criterion and is written without a connector, as '
                        ' AnnoRiferimento =  42' for 42.
                        If Val(Me.TextBoxAnnoRiferimento.Text) <> 0 Then
                            If StringaWhereSQL <> "" Then
                                ' Val stops at a comma but keeps a decimal point, so '42,5' is
                                ' read as 42 while '1.5' stays 1.5.
                                StringaWhereSQL &= Me.ComboBoxTipoRicercaAnnoRiferimento.SelectedItem & " AnnoRiferimento = " & Str(Val(Me.TextBoxAnnoRiferimento.Text))
                            Else
                                StringaWhereSQL &= " AnnoRiferimento = " & Str(Val(Me.TextBoxAnnoRiferimento.Text))
                            End If
                        End If

                        ' Notes are matched as substrings, and take ComboBoxTipoRicercaNoteGuasto
                        ' as connector when a number or year came first.
                        If Trim(Me.TextBoxNoteGuasto.Text) <> "" Then
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= Me.ComboBoxTipoRicercaNoteGuasto.SelectedItem & " NoteGuasto like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(Me.TextBoxNoteGuasto.Text)) & "%'"
                            Else
                                StringaWhereSQL &= " NoteGuasto like '%" & ProcSP.FormattaStringaPerQuerySQL(Trim(Me.TextBoxNoteGuasto.Text)) & "%'"
                            End If
                        End If

                        ' Number or year boxes whose Val is 0, with the notes blank, leave the
                        ' clause empty. The branch then exits with the form open and the previous
                        ' query strings unchanged.
                        If StringaWhereSQL = "" Then
                            Exit Select
                        End If

                        'Adesso inizializzo la query di count da restituire e che ha il compito di effettuare
                        'la ricerca esclusivamente per il count dei record che rispondono ai criteri di ricerca.
                        StringaCountSQLRitorno = "Select count(*) as NumeroRecord"
                        ' Calls reach Postazioni only through their hardware: the workstation join
                        ' uses Hardware.SIDPostazione together with the call's organization. The
                        ' scope therefore filters calls by where their hardware is placed.
                        StringaCountSQLRitorno &= " from StoricoChiamate"
                        StringaCountSQLRitorno &= " inner join Organizzazioni"
                        StringaCountSQLRitorno &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        ' Being inner joins, these drop any call whose hardware or workstation row
                        ' is missing, from both count and list.
                        StringaCountSQLRitorno &= " inner join Hardware"
                        StringaCountSQLRitorno &= " on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaCountSQLRitorno &= " and StoricoChiamate.SIDHardware = Hardware.SIDHardware)"
                        StringaCountSQLRitorno &= " inner join Postazioni"
                        StringaCountSQLRitorno &= " on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaCountSQLRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        ' The WHERE is composed as in the other branches, (criteria) and (scope),
                        ' with the same StringaWhereSQL reused by every query that follows.
                        If Trim(Me.StringaAmbitoRicercaSQL) <> "" Then
                            'Includo all'interno della ricerca che voglio effettuare anche l'ambito. 
                            StringaCountSQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaCountSQLRitorno &= " where " & StringaWhereSQL
                        End If

                        'Adesso inizializzo la query sql da restituire e che ha il compito di effettuare
                        'la ricerca effettiva dei record che rispondono ai criteri di ricerca.
                        StringaQuerySQLRitorno = "Select StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento,"
                        ' The data query returns call columns, with operator SIDs turned into
                        ' logins and three values computed by database functions.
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
                        ' FNDateResponseLimit and FNDateFixLimit each receive the call's
                        ' organization, year, number, contract, coverage, priority, hardware and
                        ' opening date, in that order. Their results come back as
                        ' DataResponseLimite and DataFixLimite.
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

                        '##MODIFY 31/12/2014 (Inizio) Aggiunta dei minuti cumulativi di sospensione.
                        StringaQuerySQLRitorno &= "  ,dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
                        ' Together with the fragment above it, whose leading comma continues the
                        ' select list after DataFixLimite, this returns FNSuspensionTotalTime per
                        ' call as MinutiSospensioneTotali. Any added or removed column must keep
                        ' exactly one comma between items.
                        StringaQuerySQLRitorno &= "  StoricoChiamate.AnnoRiferimento,"
                        StringaQuerySQLRitorno &= "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"
                        '##MODIFY 31/12/2014 (Fine) Aggiunta dei minuti cumulativi di sospensione.

                        StringaQuerySQLRitorno &= " from StoricoChiamate"
                        ' The FROM and joins repeat the count query's, so the count matches the
                        ' listed rows.
                        StringaQuerySQLRitorno &= " inner join Organizzazioni"
                        StringaQuerySQLRitorno &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaQuerySQLRitorno &= " inner join Hardware"
                        StringaQuerySQLRitorno &= " on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaQuerySQLRitorno &= " and StoricoChiamate.SIDHardware = Hardware.SIDHardware)"
                        StringaQuerySQLRitorno &= " inner join Postazioni"
                        StringaQuerySQLRitorno &= " on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaQuerySQLRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        If Trim(Me.StringaAmbitoRicercaSQL) <> "" Then
                            'Includo all'interno della ricerca che voglio effettuare anche l'ambito. 
                            StringaQuerySQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaQuerySQLRitorno &= " where " & StringaWhereSQL
                        End If

                        ' Calls are ordered by organization description, then year, then number.
                        StringaQuerySQLRitorno &= " order by Organizzazioni.DescrizioneOrganizzazione,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.AnnoRiferimento,"
                        StringaQuerySQLRitorno &= "   StoricoChiamate.NumeroChiamata"

                        'Costruisco le query di ripiego sulle viste delle chiamate non assegnate e assegnate a me.
                        StringaCountChiamateFallBackApertePiùMieRitorno = "Select count(*) as NumeroRecord"
                        ' The first fallback pair repeats the count and data queries over the view
                        ' VWStoricoChiamateNonAssegnateEAssegnateAMe in place of StoricoChiamate.
                        ' It keeps the same joins, criteria and scope, so it filters the same way
                        ' over the view's rows.
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " inner join Organizzazioni"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " inner join Hardware"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " inner join Postazioni"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        ' The WHERE reuses the StringaWhereSQL built above. Its criteria columns
                        ' are unqualified, so here they resolve against the view and the joined
                        ' tables.
                        If Trim(Me.StringaAmbitoRicercaSQL) <> "" Then
                            'Includo all'interno della ricerca che voglio effettuare anche l'ambito. 
                            StringaCountChiamateFallBackApertePiùMieRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaCountChiamateFallBackApertePiùMieRitorno &= " where " & StringaWhereSQL
                        End If


                        'Adesso inizializzo la query sql da restituire e che ha il compito di effettuare
                        'la ricerca effettiva dei record che rispondono ai criteri di ricerca.
                        StringaQueryChiamateFallBackApertePiùMieRitorno = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione, VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                        ' The column list mirrors the main call query item for item, including the
                        ' three computed columns; only the source changes to the view.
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
                        ' The deadline functions get the view's columns in the same argument order
                        ' as in the main query.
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

                        '##MODIFY 31/12/2014 (Inizio) Aggiunta dei minuti cumulativi di sospensione.
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
                        ' The suspension total is computed from the view's organization, year and
                        ' number, exactly as in the main query.
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "  VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "  VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
                        '##MODIFY 31/12/2014 (Fine) Aggiunta dei minuti cumulativi di sospensione.

                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " inner join Organizzazioni"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " inner join Hardware"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " inner join Postazioni"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        If Trim(Me.StringaAmbitoRicercaSQL) <> "" Then
                            'Includo all'interno della ricerca che voglio effettuare anche l'ambito. 
                            StringaQueryChiamateFallBackApertePiùMieRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaQueryChiamateFallBackApertePiùMieRitorno &= " where " & StringaWhereSQL
                        End If
                        ' The ordering matches the main call query's.
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " order by Organizzazioni.DescrizioneOrganizzazione,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata"

                        'Costruisco le query di ripiego sulla vista delle sole chiamate assegnate a me.
                        StringaCountChiamateFallBackSoloMieRitorno = "Select count(*) as NumeroRecord"
                        ' The second fallback pair targets VWStoricoChiamateAssegnateAMe in the
                        ' same way, and its count and data queries share FROM, joins and WHERE.
                        StringaCountChiamateFallBackSoloMieRitorno &= " from VWStoricoChiamateAssegnateAMe"
                        StringaCountChiamateFallBackSoloMieRitorno &= " inner join Organizzazioni"
                        StringaCountChiamateFallBackSoloMieRitorno &= "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaCountChiamateFallBackSoloMieRitorno &= " inner join Hardware"
                        StringaCountChiamateFallBackSoloMieRitorno &= " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaCountChiamateFallBackSoloMieRitorno &= " and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                        StringaCountChiamateFallBackSoloMieRitorno &= " inner join Postazioni"
                        StringaCountChiamateFallBackSoloMieRitorno &= " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaCountChiamateFallBackSoloMieRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        If Trim(Me.StringaAmbitoRicercaSQL) <> "" Then
                            'Includo all'interno della ricerca che voglio effettuare anche l'ambito. 
                            StringaCountChiamateFallBackSoloMieRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaCountChiamateFallBackSoloMieRitorno &= " where " & StringaWhereSQL
                        End If

                        ' The same column list appears a third time. A column added to any of the
                        ' three call data queries has to be added to the other two to keep them
                        ' alike.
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
                        ' The deadline functions again take their eight arguments from this view's
                        ' columns, in the same order.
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
                        '##MODIFY 31/12/2014 (Inizio) Aggiunta dei minuti cumulativi di sospensione.
                        StringaQueryChiamateFallBackSoloMieRitorno &= "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
                        ' The suspension total is taken from this view's keys, with the leading
                        ' comma in the fragment above it continuing the list.
                        StringaQueryChiamateFallBackSoloMieRitorno &= "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
                        '##MODIFY 31/12/2014 (Fine) Aggiunta dei minuti cumulativi di sospensione.
                        StringaQueryChiamateFallBackSoloMieRitorno &= " from VWStoricoChiamateAssegnateAMe"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " inner join Organizzazioni"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " inner join Hardware"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " inner join Postazioni"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaQueryChiamateFallBackSoloMieRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        If Trim(Me.StringaAmbitoRicercaSQL) <> "" Then
                            'Includo all'interno della ricerca che voglio effettuare anche l'ambito. 
                            StringaQueryChiamateFallBackSoloMieRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                        Else
                            StringaQueryChiamateFallBackSoloMieRitorno &= " where " & StringaWhereSQL
                        End If
                        ' Ordered like the other two call queries: organization description, year,
                        ' number.
                        StringaQueryChiamateFallBackSoloMieRitorno &= " order by Organizzazioni.DescrizioneOrganizzazione,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                        StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"

                        'Siccome ho effettuato la ricerca chiudo la finestra in modo che rimanga a disposizione solo quella destinata alle scansioni di ritorno.
                        Me.Close()

                    End If
            End Select

        End If

        ' Application.DoEvents processes pending window messages before the handler returns. It
        ' runs on every path: after a close, after a validation error, or after an exit with
        ' nothing built.
        System.Windows.Forms.Application.DoEvents()
    End Sub
#End Region
End Class
