' Loads one support call into the editing panel over a single SQL Server connection. It first
' reads the call row from the first of four sources that does not throw, with the closed-calls
' view as a further fallback when that row is absent. It then fills the text boxes and labels,
' followed by the image combos for fault type, the three flags, contract, priority, coverage and
' accessory services. Class fields such as SIDContratto, SIDPriorità and SIDCopertura are set from
' the call row and drive the later lookups, so the call row has to be read before any list. Each
' list section resets MyErr, runs its own query on the shared connection and closes its reader
' before the next section. When a query fails, most sections show a disabled access-denied item in
' place of the list. Helpers such as CaricaDatiOperatoreAssegnato, CaricaMappa and DisegnaGrafico
' are called along the way, and the document list is loaded last, after the connection is closed.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls

Partial Public Class ModificaChiamata250
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Fills the panel for the call keyed by SIDOrganizzazione, AnnoRiferimento and NumeroChiamata,
    ''' running every query on one connection. The Do ... Loop runs once, and Exit Do is its early
    ''' exit. Either way, control always reaches the document-list load after Loop.
    ''' </summary>
    Private Sub CaricaDatiLogiXbase()
        ' Sp is used only to build the connection string from the server and database names. The
        ' same timeout value is also passed to the document-list load after the loop.
        Dim Sp As New StoredProcedures.SP(ConnectionTimeOut_internal)
        ' Cm gets a new SqlCommand for every query, and all of them are bound to this one Cn,
        ' which is opened once below.
        Dim Cn As SqlConnection
        Dim Cm As SqlCommand
        ' Starts as Nothing so the Finally block can tell whether any reader was created. After
        ' that, Dr refers to the most recently opened reader, which may already be closed when
        ' Finally runs.
        Dim Dr As SqlDataReader = Nothing
        ' MyErr is the failure flag for the current section. Every section sets it back to False
        ' before its query, so a failure in one section never stops the next. Within a section it
        ' chooses between the loaded list and the access-denied item.
        Dim MyErr As Boolean
        ' Each Catch overwrites MyMsgErr with the latest exception text. The two closed-calls
        ' fallbacks are the exception: they append to it.
        Dim MyMsgErr As String = ""
        ' StringaSQL holds the text of the command about to be created. StringaSQL1 to 3 and
        ' MessaggioErrore1 hold the four alternative call queries, and MessaggioErrore2 is reused
        ' by every lookup list.
        Dim StringaSQL As String = ""
        Dim StringaSQL1 As String = ""
        Dim StringaSQL2 As String = ""
        Dim StringaSQL3 As String = ""
        Dim MessaggioErrore1 As String = ""
        Dim MessaggioErrore2 As String = ""
        Dim FlagLettaChiamataNonAssegnataEAssegnato As Boolean = False
        Dim FlagLettaChiamataAssegnataAMe As Boolean = False
        ' These Mi locals hold the current row of the contract, flag, priority and coverage
        ' readers while it is compared with the call's SIDs. Contract and priority values reach
        ' the class fields only from the matching row.
        Dim MiSIDContratto As Guid
        Dim MiSIDFlag1 As Guid
        Dim MiTipoContratto As Byte
        ' DataScadenza holds each contract row's expiry date. It is copied to
        ' DataScadenzaContratto only when that row is the call's contract.
        Dim DataScadenza As Date
        Dim MiNumeroTicketUsati As Int32
        Dim MiNumeroTicketMax As Int32
        Dim MiSIDPriorità As Guid
        Dim MiMinutiResponse As Integer
        Dim MiMinutiFix As Integer
        Dim MiSIDCopertura As Guid

        'Heading
        Do
            ' Shows the call key as NumeroChiamata, a slash, then AnnoRiferimento, so 17 and 5
            ' give 17/5. The label is set before the connection opens and keeps this text even
            ' when the rest of the load fails.
            LabelNumeroChiamata2.Text = CStr(NumeroChiamata) & "/" & CStr(AnnoRiferimento)
            ' These are re-enabled on every load because the access-denied branches below disable
            ' them. Without this, they would stay disabled after a later load that succeeds.
            ImageComboTipiGuasto.Enabled = True
            ImageComboTipiFlag1.Enabled = True
            ImageComboTipiFlag2.Enabled = True
            ImageComboTipiFlag3.Enabled = True
            ImageComboTipiPriorità.Enabled = True
            ImageComboTipiCopertura.Enabled = True
            ImageComboServiziAccessori.Enabled = True
            ButtonAggiungiServizio.Enabled = True

            'Local
            Cn = New SqlConnection(Sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' The open has its own Try, separate from the main Try/Finally below. A failed open
            ' therefore never reaches the Finally that closes Dr and Cn.
            Try
                Cn.Open()
            Catch ex As Exception
                MyErr = True
                MyMsgErr = ex.Message
            End Try
            ' A failed open skips every section below, so the panel keeps its previous contents.
            ' Only the document list after the loop is still loaded.
            If MyErr = True Then Exit Do
            ' The Finally at the end closes any open reader and the connection even when a column
            ' read throws. The exception still leaves this method in that case, so
            ' CaricaServiziAccessori and the document-list load are skipped.
            Try

            'Generici
            MyErr = False
            ' Only the display fields are cleared here. The SID fields such as SIDContratto and
            ' SIDGuasto are not, so when no source returns the row they keep the previous call's
            ' values, and those values drive every lookup below.
            NomeContatto = ""
            TelefonoContatto = ""
            EMailContatto = ""
            NoteGuasto = ""
            NoteFlag1 = ""
            NoteFlag2 = ""
            NoteFlag3 = ""
            LoginOperatoreApertura = ""
            LoginOperatoreUltimaModifica = ""
            ' Both dates become the default Date value. When no row is read, Format later renders
            ' that default through the long pattern rather than leaving the label empty.
            DataApertura = Nothing
            DataUltimaModifica = Nothing
            ' All four queries must keep the same column list in the same order. One set of
            ' ordinal reads (0 to 19) below serves whichever source ran, and the closed-view read
            ' repeats those ordinals.
            StringaSQL1 = "Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto,"
            StringaSQL1 &= " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
            StringaSQL1 &= " SIDGuasto, NoteGuasto, DataApertura,"
            ' suser_sname turns the stored operator SID into a login name. Ordinal 11 carries the
            ' alias LoginOperatoreApertura, while the modifying login at ordinal 19 has no alias
            ' and is reachable only by position.
            StringaSQL1 &= " suser_sname(SIDOperatoreApertura) as LoginOperatoreApertura,"
            StringaSQL1 &= " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
            StringaSQL1 &= " DataModifica, suser_sname(SIDOperatoreModifica)"
            StringaSQL1 &= " from StoricoChiamate"
            StringaSQL1 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL1 &= "   and AnnoRiferimento = " & CStr(AnnoRiferimento)
            StringaSQL1 &= "   and NumeroChiamata = " & CStr(NumeroChiamata)
            StringaSQL2 = "Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto,"
            StringaSQL2 &= " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
            StringaSQL2 &= " SIDGuasto, NoteGuasto, DataApertura,"
            StringaSQL2 &= " suser_sname(SIDOperatoreApertura) as LoginOperatoreApertura,"
            StringaSQL2 &= " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
            StringaSQL2 &= " DataModifica, suser_sname(SIDOperatoreModifica)"
            StringaSQL2 &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            StringaSQL2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL2 &= "   and AnnoRiferimento = " & CStr(AnnoRiferimento)
            StringaSQL2 &= "   and NumeroChiamata = " & CStr(NumeroChiamata)
            StringaSQL3 = "Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto,"
            StringaSQL3 &= " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
            StringaSQL3 &= " SIDGuasto, NoteGuasto, DataApertura,"
            StringaSQL3 &= " suser_sname(SIDOperatoreApertura) as LoginOperatoreApertura,"
            StringaSQL3 &= " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
            StringaSQL3 &= " DataModifica, suser_sname(SIDOperatoreModifica)"
            StringaSQL3 &= " from VWStoricoChiamateAssegnateAMe"
            StringaSQL3 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL3 &= "   and AnnoRiferimento = " & CStr(AnnoRiferimento)
            StringaSQL3 &= "   and NumeroChiamata = " & CStr(NumeroChiamata)
            ' Despite its name, MessaggioErrore1 holds the closed-calls query text here. It is
            ' used at two points below and is later overwritten by the organisation lookup.
            MessaggioErrore1 = "Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto,"
            MessaggioErrore1 &= " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
            MessaggioErrore1 &= " SIDGuasto, NoteGuasto, DataApertura,"
            MessaggioErrore1 &= " suser_sname(SIDOperatoreApertura) as LoginOperatoreApertura,"
            MessaggioErrore1 &= " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
            MessaggioErrore1 &= " DataModifica, suser_sname(SIDOperatoreModifica)"
            MessaggioErrore1 &= " from VWStoricoChiamateChiuse"
            MessaggioErrore1 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            MessaggioErrore1 &= "   and AnnoRiferimento = " & CStr(AnnoRiferimento)
            MessaggioErrore1 &= "   and NumeroChiamata = " & CStr(NumeroChiamata)
            ' The four sources are tried in order: StoricoChiamate, the view of unassigned calls
            ' plus those assigned to the current login, the view of calls assigned to it, then the
            ' closed-calls view held in MessaggioErrore1. Only an exception moves on to the next
            ' one. MyMsgErr keeps the latest message, and the closed view's message is appended to
            ' it with " - ".
            StringaSQL = StringaSQL1
            ' The first attempt reads the base table. If ExecuteReader succeeds, this reader is
            ' used even when it holds no rows.
            Cm = New SqlCommand(StringaSQL, Cn)
            Try
                ' Any exception from ExecuteReader, whatever its cause, counts as this source
                ' being unavailable and moves on to the next source.
                Dr = Cm.ExecuteReader 'StoricoChiamate
            Catch ex As Exception
                MyErr = True
                MyMsgErr = ex.Message
            End Try
            ' Each fallback level resets MyErr before its attempt, so after the chain MyErr
            ' reflects only the last query that was tried.
            If MyErr = True Then
                MyErr = False
                StringaSQL = StringaSQL2
                Cm = New SqlCommand(StringaSQL, Cn)
                Try
                    ' Second source, reached only when the base table threw.
                    Dr = Cm.ExecuteReader 'Vista non assegnate + assegnate a me
                Catch ex As Exception
                    MyErr = True
                    MyMsgErr = ex.Message
                End Try
                If MyErr = True Then
                    MyErr = False
                    StringaSQL = StringaSQL3
                    Cm = New SqlCommand(StringaSQL, Cn)
                    Try
                        ' Third source, reached only when both earlier sources threw.
                        Dr = Cm.ExecuteReader 'Vista solo assegnate a me
                    Catch ex As Exception
                        MyErr = True
                        MyMsgErr = ex.Message
                    End Try
                    If MyErr = True Then
                        MyErr = False
                        ' Set only when the first three sources all threw, so the closed-calls
                        ' view has already run in the chain above. It keeps an empty result from
                        ' that view from sending the same query a second time below.
                        FlagLettaChiamataNonAssegnataEAssegnato = True
                        StringaSQL = MessaggioErrore1
                        Cm = New SqlCommand(StringaSQL, Cn)
                        Try
                            ' Fourth source. If it throws too, MyErr stays True and the Else
                            ' branch below blanks the panel's labels.
                            Dr = Cm.ExecuteReader 'Vista chiusa
                        Catch ex As Exception
                            MyErr = True
                            MyMsgErr &= " - " & ex.Message
                        End Try
                    End If
                End If
            End If

            ' MyErr is True here only when all four sources threw, and then the call's fields are
            ' blanked. When the sources ran but none returned the row, the contact, note, login and
            ' date fields stay as cleared above.
            If MyErr = False Then
                ' Dr here is the reader from whichever source in the chain ran without throwing.
                With Dr
                    ' HasRows is tested before Read, so an empty result goes to the closed-view
                    ' fallback instead of reading a row that is not there.
                    If .HasRows = True Then
                        ' Only the first row is read. The organisation, reference and number
                        ' together are expected to pick out a single call.
                        .Read()
                        ' Columns are read by ordinal with no null check except the two login
                        ' names. A NULL in any other column throws out of this method.
                        SIDHardware = .GetGuid(0)
                        ' Trim strips leading and trailing spaces from the contact and note text
                        ' before it is stored and shown.
                        NomeContatto = Trim(.GetString(1))
                        TelefonoContatto = Trim(.GetString(2))
                        EMailContatto = Trim(.GetString(3))
                        SIDContratto = .GetGuid(4)
                        SIDPriorità = .GetGuid(5)
                        SIDCopertura = .GetGuid(6)
                        SIDGruppoSupporto = .GetGuid(7)
                        SIDGuasto = .GetGuid(8)
                        NoteGuasto = Trim(.GetString(9))
                        DataApertura = .GetDateTime(10)
                        ' suser_sname yields NULL when the stored SID maps to no login. GetString
                        ' then throws on that column, and the login is shown as ---\---.
                        Try
                            LoginOperatoreApertura = Trim(.GetString(11))
                        Catch ex As Exception
                            LoginOperatoreApertura = "---\---"
                        End Try
                        SIDFlag1 = .GetGuid(12)
                        NoteFlag1 = Trim(.GetString(13))
                        SIDFlag2 = .GetGuid(14)
                        NoteFlag2 = Trim(.GetString(15))
                        SIDFlag3 = .GetGuid(16)
                        NoteFlag3 = Trim(.GetString(17))
                        ' DataUltimaModifica takes the DataModifica column at ordinal 18. Only its
                        ' position in the select list links that column to this field.
                        DataUltimaModifica = .GetDateTime(18)
                        Try
                            LoginOperatoreUltimaModifica = Trim(.GetString(19))
                        Catch ex As Exception
                            LoginOperatoreUltimaModifica = "---\---"
                        End Try
                    Else
                        ' A source that throws moves down the chain, but one that runs and returns
                        ' no rows does not. So an empty result from StoricoChiamate or from either
                        ' open-call view goes straight to the closed-calls view below.
                        If FlagLettaChiamataNonAssegnataEAssegnato = False Then
                            FlagLettaChiamataAssegnataAMe = True
                        End If
                    End If
                    ' Each reader is closed before the next ExecuteReader on the same connection.
                    ' Without multiple active result sets, that connection accepts only one open
                    ' reader at a time.
                    .Close()
                End With

                ' A throw from this second closed-view read sets MyErr, but the display below
                ' still runs from the cleared fields. The blanking Else branch depends only on the
                ' outcome of the first chain.
                If FlagLettaChiamataAssegnataAMe = True Then
                    MyErr = False
                    StringaSQL = MessaggioErrore1
                    Cm = New SqlCommand(StringaSQL, Cn)
                    Try
                        Dr = Cm.ExecuteReader 'Vista chiusa
                    Catch ex As Exception
                        MyErr = True
                        MyMsgErr &= " - " & ex.Message
                    End Try
                    If MyErr = False Then
                        With Dr
                            If .HasRows = True Then
                                .Read()
                                ' Keep this block in step with the first read. Both assign the
                                ' same twenty fields from the same ordinals, so changing one
                                ' without the other would show different data depending on which
                                ' source found the call.
                                SIDHardware = .GetGuid(0)
                                NomeContatto = Trim(.GetString(1))
                                TelefonoContatto = Trim(.GetString(2))
                                EMailContatto = Trim(.GetString(3))
                                SIDContratto = .GetGuid(4)
                                SIDPriorità = .GetGuid(5)
                                SIDCopertura = .GetGuid(6)
                                SIDGruppoSupporto = .GetGuid(7)
                                SIDGuasto = .GetGuid(8)
                                NoteGuasto = Trim(.GetString(9))
                                DataApertura = .GetDateTime(10)
                                Try
                                    LoginOperatoreApertura = Trim(.GetString(11))
                                Catch ex As Exception
                                    LoginOperatoreApertura = "---\---"
                                End Try
                                SIDFlag1 = .GetGuid(12)
                                NoteFlag1 = Trim(.GetString(13))
                                SIDFlag2 = .GetGuid(14)
                                NoteFlag2 = Trim(.GetString(15))
                                SIDFlag3 = .GetGuid(16)
                                NoteFlag3 = Trim(.GetString(17))
                                DataUltimaModifica = .GetDateTime(18)
                                Try
                                    LoginOperatoreUltimaModifica = Trim(.GetString(19))
                                Catch ex As Exception
                                    LoginOperatoreUltimaModifica = "---\---"
                                End Try
                            End If
                            ' This reader is closed only when the query ran. After a throw, Dr
                            ' still points at the reader from the first chain, which is already
                            ' closed.
                            .Close()
                        End With
                    End If
                End If
                ' The display runs for every outcome except all four sources throwing. That
                ' includes the case where no source had the row, in which the cleared values are
                ' shown.
                TextBoxNomeContatto.Text = NomeContatto
                TextBoxTelefonoContatto.Text = TelefonoContatto
                TextBoxEMailContatto.Text = EMailContatto
                TextBoxNoteGuasto.Text = NoteGuasto
                ' FormatoDataOraLunga_internal gives the long date-time pattern, so both the date
                ' and the time of opening are shown.
                LabelDataApertura2.Text = Format(DataApertura, FormatoDataOraLunga_internal)
                LabelOperatoreApertura2.Text = LoginOperatoreApertura
                TextBoxNoteFlag1.Text = NoteFlag1
                TextBoxNoteFlag2.Text = NoteFlag2
                TextBoxNoteFlag3.Text = NoteFlag3
                LabelDataUltimaModifica2.Text = Format(DataUltimaModifica, FormatoDataOraLunga_internal)
                LabelOperatoreUltimaModifica2.Text = LoginOperatoreUltimaModifica
                ' Both helpers run only in this branch, after the call row has been read and while
                ' the connection is still open.
                CaricaDatiOperatoreAssegnato()
                CaricaDatiStatoChiamata()
            Else
                ' Reached only when all four sources threw. The SIDs are not reset here, so the
                ' lookups below still use whatever SIDs the class held before this load.
                TextBoxNomeContatto.Text = ""
                TextBoxTelefonoContatto.Text = ""
                TextBoxEMailContatto.Text = ""
                TextBoxNoteGuasto.Text = ""
                LabelDataApertura2.Text = ""
                LabelOperatoreApertura2.Text = ""
                ' These labels are blanked here because the two helpers that run in the other
                ' branch are skipped in this one.
                LabelOperatoreAssegnazione2.Text = ""
                LabelOperatoreAssegnato2.Text = ""
                LabelDataAssegnazione2.Text = ""
                LabelNoteSospensione2.Text = ""
                LabelDataSospensione2.Text = ""
                LabelOperatoreSospensione2.Text = ""
                LabelNoteRiparazione2.Text = ""
                LabelDataChiusura2.Text = ""
                LabelOperatoreChiusura2.Text = ""
                TextBoxNoteFlag1.Text = ""
                TextBoxNoteFlag2.Text = ""
                TextBoxNoteFlag3.Text = ""
                LabelDataUltimaModifica2.Text = ""
                LabelOperatoreUltimaModifica2.Text = ""
                LabelScadenzaRisposta2.Text = ""
                LabelScadenzaChiusura2.Text = ""
                LabelRispostaScaduta.Text = ""
                LabelChiusuraScaduta.Text = ""
            End If

            'LanleRix base esterno
            MyErr = False
            ' When the organisation row is missing or the query fails, the label shows the SID as
            ' text instead of staying blank.
            MessaggioErrore1 = "Select DescrizioneOrganizzazione"
            ' From here on, MessaggioErrore1 no longer holds the closed-calls query. Both reads of
            ' that view have already happened above.
            MessaggioErrore1 &= " from Organizzazioni"
            MessaggioErrore1 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL = MessaggioErrore1
            Cm = New SqlCommand(StringaSQL, Cn)
            Try
                Dr = Cm.ExecuteReader
            Catch ex As Exception
                MyErr = True
                MyMsgErr = ex.Message
            End Try
            If MyErr = False Then
                With Dr
                    If .HasRows = True Then
                        .Read()
                        ' Only the first organisation row is used, and its description is trimmed
                        ' before display.
                        DescrizioneOrganizzazione = Trim(.GetString(0))
                    Else
                        DescrizioneOrganizzazione = SIDOrganizzazione.ToString
                    End If
                    .Close()
                End With
            Else
                DescrizioneOrganizzazione = SIDOrganizzazione.ToString
            End If
            LabelOrganizzazione2.Text = DescrizioneOrganizzazione

            'Dati contratto
            MyErr = False
            TextBoxNomeContatto.Text = NomeContatto
            TextBoxTelefonoContatto.Text = TelefonoContatto
            ' CaricaMappa is called after the contact fields are written, while the connection is
            ' still open.
            CaricaMappa()

            'Tipo guasto
            MyErr = False
            ' The combo is cleared before the placeholder is added, so repeated loads never pile
            ' up items.
            ImageComboTipiGuasto.Clear()
            ' Item, J and K are declared here and reused by every list section that follows. Each
            ' section resets J and K before building its own combo.
            Dim Item As LanleRix.ImageControls.ImageControlItem
            Dim SIDGuastoTmp As Guid
            Dim J As Integer = 0
            Dim K As Integer = 0
            ' Index 0 is always the placeholder for GUID_SISTEMA, and the query below excludes
            ' that SID so it is not listed twice. J is the index to select and K the index the
            ' next item will get. J stays 0 when no row matches, which selects the placeholder.
            ' Example: with the placeholder at 0 and rows A, B, C at 1, 2, 3, a call whose
            ' SIDGuasto is B's gets J = 2.
            Item = New LanleRix.ImageControls.ImageControlItem
            Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO)
            Item.Text = My.Resources.Guasto_non_definito
            Item.Tag = GUID_SISTEMA
            ImageComboTipiGuasto.AddItem(Item)
            ' A call whose SIDGuasto equals GUID_SISTEMA is matched to the placeholder, and J
            ' stays 0.
            If SIDGuasto = GUID_SISTEMA Then
                J = K
            End If
            If MyErr = False Then
                ' K moves to 1, so the first database row is placed right after the placeholder.
                K += 1
                MessaggioErrore2 = "Select SIDGuasto, DescrizioneGuasto"
                MessaggioErrore2 &= " from TipiGuasto"
                MessaggioErrore2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                MessaggioErrore2 &= "   and SIDGuasto <> '" & GUID_SISTEMA.ToString & "'"
                MessaggioErrore2 &= " order by DescrizioneGuasto"
                StringaSQL = MessaggioErrore2
                Cm = New SqlCommand(StringaSQL, Cn)
                Try
                    Dr = Cm.ExecuteReader
                Catch ex As Exception
                    MyErr = True
                    MyMsgErr = ex.Message
                End Try
                If MyErr = False Then
                    With Dr
                        If .HasRows = True Then
                            Do While .Read()
                                ' Each row's SID goes into a scratch local because SIDGuasto must
                                ' keep the call's own value for the comparison. DescrizioneGuasto
                                ' is a class field and is left holding the last row's text.
                                SIDGuastoTmp = .GetGuid(0)
                                DescrizioneGuasto = Trim(.GetString(1))
                                Item = New LanleRix.ImageControls.ImageControlItem
                                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO)
                                Item.Text = DescrizioneGuasto
                                Item.Tag = SIDGuastoTmp
                                ImageComboTipiGuasto.AddItem(Item)
                                ' SIDs are compared by their string form here and in the contract,
                                ' priority and coverage lists, while the flag lists compare the
                                ' Guid values directly. Both give the same result, since equal
                                ' Guids always produce equal strings.
                                If SIDGuastoTmp.ToString = SIDGuasto.ToString Then
                                    J = K
                                End If
                                K += 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' On failure the list is rebuilt as one disabled access-denied item. Its tag
                    ' is the call's current SIDGuasto, so the combo still carries the stored
                    ' value.
                    ImageComboTipiGuasto.Clear()
                    Item = New LanleRix.ImageControls.ImageControlItem
                    Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO_VIETATO)
                    Item.Text = My.Resources.ACCESSO_NEGATO
                    Item.Tag = SIDGuasto
                    ImageComboTipiGuasto.AddItem(Item)
                    ImageComboTipiGuasto.SelectedIndex = 0
                    ImageComboTipiGuasto.Enabled = False
                End If
            End If
            ' This is skipped after a failure, where the single access-denied item is already
            ' selected.
            If MyErr = False Then
                ImageComboTipiGuasto.SelectedIndex = J
            End If

            'Tipi flag1
            MyErr = False
            ' The three flag lists repeat the fault-type pattern. The placeholder sits at 0,
            ' database rows start at 1, and J ends on the call's flag or on 0.
            ImageComboTipiFlag1.Clear()
            J = 0
            K = 0
            Item = New LanleRix.ImageControls.ImageControlItem
            Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
            Item.Text = My.Resources.Flag_non_definito
            Item.Tag = GUID_SISTEMA
            ImageComboTipiFlag1.AddItem(Item)
            If SIDFlag1 = GUID_SISTEMA Then
                J = K
            End If
            K += 1
            MessaggioErrore2 = "Select SIDFlag1, DescrizioneFlag1"
            MessaggioErrore2 &= " from TipiFlag1"
            MessaggioErrore2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            MessaggioErrore2 &= "   and SIDFlag1 <> '" & GUID_SISTEMA.ToString & "'"
            MessaggioErrore2 &= " order by DescrizioneFlag1"
            StringaSQL = MessaggioErrore2
            Cm = New SqlCommand(StringaSQL, Cn)
            Try
                Dr = Cm.ExecuteReader
            Catch ex As Exception
                MyErr = True
                MyMsgErr = ex.Message
            End Try
            If MyErr = False Then
                With Dr
                    If .HasRows = True Then
                        Do While .Read()
                            MiSIDFlag1 = .GetGuid(0)
                            ' DescrizioneFlag1 is a class field overwritten on every row. After
                            ' the loop it holds the last description read, not the call's.
                            DescrizioneFlag1 = Trim(.GetString(1))
                            Item = New LanleRix.ImageControls.ImageControlItem
                            Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                            Item.Text = DescrizioneFlag1
                            Item.Tag = MiSIDFlag1
                            ImageComboTipiFlag1.AddItem(Item)
                            If MiSIDFlag1 = SIDFlag1 Then
                                J = K
                            End If
                            K += 1
                        Loop
                    End If
                    .Close()
                End With
            Else
                ImageComboTipiFlag1.Clear()
                Item = New LanleRix.ImageControls.ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                Item.Text = My.Resources.ACCESSO_NEGATO
                Item.Tag = SIDFlag1
                ImageComboTipiFlag1.AddItem(Item)
                ImageComboTipiFlag1.SelectedIndex = 0
                ImageComboTipiFlag1.Enabled = False
            End If
            If MyErr = False Then
                ImageComboTipiFlag1.SelectedIndex = J
            End If

            'Tipi flag2
            MyErr = False
            ' J and K are reset because they still hold the Flag1 indices. This list is matched
            ' against SIDFlag2 and reads TipiFlag2.
            ImageComboTipiFlag2.Clear()
            J = 0
            K = 0
            Item = New LanleRix.ImageControls.ImageControlItem
            Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
            Item.Text = My.Resources.Flag_non_definito
            Item.Tag = GUID_SISTEMA
            ImageComboTipiFlag2.AddItem(Item)
            If SIDFlag2 = GUID_SISTEMA Then
                J = K
            End If
            K += 1
            MessaggioErrore2 = "Select SIDFlag2, DescrizioneFlag2"
            MessaggioErrore2 &= " from TipiFlag2"
            MessaggioErrore2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            MessaggioErrore2 &= "   and SIDFlag2 <> '" & GUID_SISTEMA.ToString & "'"
            MessaggioErrore2 &= " order by DescrizioneFlag2"
            StringaSQL = MessaggioErrore2
            Cm = New SqlCommand(StringaSQL, Cn)
            Try
                Dr = Cm.ExecuteReader
            Catch ex As Exception
                MyErr = True
                MyMsgErr = ex.Message
            End Try
            If MyErr = False Then
                With Dr
                    If .HasRows = True Then
                        Do While .Read()
                            ' MiSIDFlag1 is reused as the scratch SID for all three flag lists.
                            MiSIDFlag1 = .GetGuid(0)
                            DescrizioneFlag2 = Trim(.GetString(1))
                            Item = New LanleRix.ImageControls.ImageControlItem
                            Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                            Item.Text = DescrizioneFlag2
                            Item.Tag = MiSIDFlag1
                            ImageComboTipiFlag2.AddItem(Item)
                            If MiSIDFlag1 = SIDFlag2 Then
                                J = K
                            End If
                            K += 1
                        Loop
                    End If
                    .Close()
                End With
            Else
                ImageComboTipiFlag2.Clear()
                Item = New LanleRix.ImageControls.ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                Item.Text = My.Resources.ACCESSO_NEGATO
                Item.Tag = SIDFlag2
                ImageComboTipiFlag2.AddItem(Item)
                ImageComboTipiFlag2.SelectedIndex = 0
                ImageComboTipiFlag2.Enabled = False
            End If
            If MyErr = False Then
                ImageComboTipiFlag2.SelectedIndex = J
            End If

            'Tipi flag3
            MyErr = False
            ' Same pattern again for TipiFlag3, matched against SIDFlag3, with its own reset of J
            ' and K.
            ImageComboTipiFlag3.Clear()
            J = 0
            K = 0
            Item = New LanleRix.ImageControls.ImageControlItem
            Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
            Item.Text = My.Resources.Flag_non_definito
            Item.Tag = GUID_SISTEMA
            ImageComboTipiFlag3.AddItem(Item)
            If SIDFlag3 = GUID_SISTEMA Then
                J = K
            End If
            K += 1
            MessaggioErrore2 = "Select SIDFlag3, DescrizioneFlag3"
            MessaggioErrore2 &= " from TipiFlag3"
            MessaggioErrore2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            MessaggioErrore2 &= "   and SIDFlag3 <> '" & GUID_SISTEMA.ToString & "'"
            MessaggioErrore2 &= " order by DescrizioneFlag3"
            StringaSQL = MessaggioErrore2
            Cm = New SqlCommand(StringaSQL, Cn)
            Try
                Dr = Cm.ExecuteReader
            Catch ex As Exception
                MyErr = True
                MyMsgErr = ex.Message
            End Try
            If MyErr = False Then
                With Dr
                    If .HasRows = True Then
                        Do While .Read()
                            MiSIDFlag1 = .GetGuid(0)
                            DescrizioneFlag3 = Trim(.GetString(1))
                            Item = New LanleRix.ImageControls.ImageControlItem
                            Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                            Item.Text = DescrizioneFlag3
                            Item.Tag = MiSIDFlag1
                            ImageComboTipiFlag3.AddItem(Item)
                            If MiSIDFlag1 = SIDFlag3 Then
                                J = K
                            End If
                            K += 1
                        Loop
                    End If
                    .Close()
                End With
            Else
                ImageComboTipiFlag3.Clear()
                Item = New LanleRix.ImageControls.ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                Item.Text = My.Resources.ACCESSO_NEGATO
                Item.Tag = SIDFlag3
                ImageComboTipiFlag3.AddItem(Item)
                ImageComboTipiFlag3.SelectedIndex = 0
                ImageComboTipiFlag3.Enabled = False
            End If
            If MyErr = False Then
                ImageComboTipiFlag3.SelectedIndex = J
            End If

            MyErr = False
            ' These two helpers are called unconditionally, unlike the two earlier helpers, so
            ' they also run when every call source threw. Both use the still-open connection
            ' window.
            CaricaDatiSospensioneChiamata()
            CaricaDatiChiusuraChiamata()

            'Tipi contratto
            MyErr = False
            ' This combo has no placeholder. Example: if the system contract exists and the other
            ' rows are X and Y, the indices are 0, 1 and 2, and a call on Y gets J = 2. Without
            ' the system contract, X and Y take 0 and 1.
            ImageComboContratti.Clear()
            J = 0
            K = 0
            ' The GUID_SISTEMA contract is fetched on its own so that, when present, it sits at
            ' index 0 ahead of the ordered list. The second query excludes it, and K continues
            ' from the next free index.
            MessaggioErrore2 = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
            MessaggioErrore2 &= " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            MessaggioErrore2 &= " from Contratti"
            MessaggioErrore2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' The equality filter fetches the system contract, and only its first row is read. The
            ' second query uses inequality to fetch all the others.
            MessaggioErrore2 &= "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"
            StringaSQL = MessaggioErrore2
            Cm = New SqlCommand(StringaSQL, Cn)
            Try
                Dr = Cm.ExecuteReader
            Catch ex As Exception
                MyErr = True
                MyMsgErr = ex.Message
            End Try
            If MyErr = False Then
                With Dr
                    If .HasRows = True Then
                        .Read()
                        MiSIDContratto = .GetGuid(0)
                        DescrizioneContratto = Trim(.GetString(1))
                        ' The type is read as a byte, the expiry as a datetime and both ticket
                        ' counters as 32-bit integers. A NULL or a different column type throws
                        ' out of this method once the Finally has closed the connection.
                        MiTipoContratto = .GetByte(2)
                        DataScadenza = .GetDateTime(3)
                        MiNumeroTicketUsati = .GetInt32(4)
                        MiNumeroTicketMax = .GetInt32(5)

                        Item = New LanleRix.ImageControls.ImageControlItem
                        Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                        Item.Text = DescrizioneContratto
                        Item.Tag = MiSIDContratto
                        ImageComboContratti.AddItem(Item)

                        ' Type, expiry and ticket counters are copied only from the row matching
                        ' the call's SIDContratto. With no match, they keep their earlier values
                        ' and the status label is built from those.
                        If MiSIDContratto.ToString = SIDContratto.ToString Then
                            J = K
                            ' The byte goes through CStr, so 2 becomes "2". The status tests below
                            ' compare TipoContratto with the numbers 0, 1 and 2.
                            TipoContratto = CStr(MiTipoContratto)
                            DataScadenzaContratto = DataScadenza
                            NumeroTicketUsati = MiNumeroTicketUsati
                            NumeroTicketMax = MiNumeroTicketMax
                        End If
                        K += 1
                    End If
                    .Close()
                End With
            Else
                ' MyErr stays True, so the second contract query is skipped and the status label
                ' shows access denied.
                Item = New LanleRix.ImageControls.ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                Item.Text = My.Resources.ACCESSO_NEGATO
                Item.Tag = SIDContratto
                ImageComboContratti.AddItem(Item)
                ' Unlike the other access-denied cases, the contract combo is not disabled here.
                ImageComboContratti.SelectedIndex = 0
            End If
            If MyErr = False Then
                MessaggioErrore2 = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                MessaggioErrore2 &= " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                MessaggioErrore2 &= " from Contratti"
                MessaggioErrore2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                MessaggioErrore2 &= "   and SIDContratto <> '" & GUID_SISTEMA.ToString & "'"
                MessaggioErrore2 &= " order by DescrizioneContratto"
                StringaSQL = MessaggioErrore2
                Cm = New SqlCommand(StringaSQL, Cn)
                Try
                    Dr = Cm.ExecuteReader
                Catch ex As Exception
                    MyErr = True
                    MyMsgErr = ex.Message
                End Try
                If MyErr = False Then
                    With Dr
                        If .HasRows = True Then
                            Do While .Read()
                                MiSIDContratto = .GetGuid(0)
                                DescrizioneContratto = Trim(.GetString(1))
                                MiTipoContratto = .GetByte(2)
                                DataScadenza = .GetDateTime(3)
                                MiNumeroTicketUsati = .GetInt32(4)
                                MiNumeroTicketMax = .GetInt32(5)

                                Item = New LanleRix.ImageControls.ImageControlItem
                                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                                Item.Text = DescrizioneContratto
                                Item.Tag = MiSIDContratto
                                ImageComboContratti.AddItem(Item)

                                If MiSIDContratto.ToString = SIDContratto.ToString Then
                                    J = K
                                    TipoContratto = CStr(MiTipoContratto)
                                    DataScadenzaContratto = DataScadenza
                                    NumeroTicketUsati = MiNumeroTicketUsati
                                    NumeroTicketMax = MiNumeroTicketMax
                                End If
                                K += 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' When the system contract loaded but the full list failed, the clear removes
                    ' the system item so that only the access-denied item remains.
                    ImageComboContratti.Clear()
                    Item = New LanleRix.ImageControls.ImageControlItem
                    Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    Item.Text = My.Resources.ACCESSO_NEGATO
                    Item.Tag = SIDContratto
                    ImageComboContratti.AddItem(Item)
                    ImageComboContratti.SelectedIndex = 0
                End If
            End If
            If MyErr = False Then
                ' J stays 0 when no row matched. Because this combo has no placeholder, that
                ' selects whichever contract is listed first.
                ImageComboContratti.SelectedIndex = J
                ' The status depends on TipoContratto: 0 has no expiry, 1 expires on a date, 2 is
                ' consumed by tickets. Any other value leaves the label text and colour as they
                ' were.
                If TipoContratto = 0 Then
                    LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                    LabelTipoContratto.ForeColor = Color.Black
                End If
                If TipoContratto = 1 Then
                    ' Only the date parts are compared. The contract still shows as active on its
                    ' expiry day and as expired from the following day.
                    If DataScadenzaContratto.Date < Date.Today Then
                        ' The expiry is formatted with the long date-time pattern, so its time
                        ' part is shown as well.
                        LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga_internal)
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga_internal)
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
                If TipoContratto = 2 Then
                    ' Tickets count as exhausted once used reaches the maximum. For example, 10
                    ' used of 10 shows the expired message in red, while 9 of 10 shows the counts
                    ' in black.
                    If NumeroTicketUsati >= NumeroTicketMax Then
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & CStr(NumeroTicketUsati) & " " & My.Resources.ticket_su & " " & CStr(NumeroTicketMax)
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
            Else
                ' Shown in red whenever either contract query threw. None of the type-based
                ' branches above runs in that case.
                LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                LabelTipoContratto.ForeColor = Color.Red
            End If

            'Tipi priorità
            MyErr = False
            ' J and K restart at 0, and this combo also has no placeholder. The system priority,
            ' when the call's contract defines one, takes index 0.
            ImageComboTipiPriorità.Clear()
            J = 0
            K = 0
            ' Priorities belong to a contract and are looked up by the call's own SIDContratto,
            ' not by the contract selected in the combo above.
            MessaggioErrore2 = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
            MessaggioErrore2 &= " from ContrattiTipiPriorità"
            MessaggioErrore2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            MessaggioErrore2 &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
            MessaggioErrore2 &= "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"
            StringaSQL = MessaggioErrore2
            Cm = New SqlCommand(StringaSQL, Cn)
            Try
                Dr = Cm.ExecuteReader
            Catch ex As Exception
                MyErr = True
                MyMsgErr = ex.Message
            End Try
            If MyErr = False Then
                With Dr
                    If .HasRows = True Then
                        .Read()
                        MiSIDPriorità = .GetGuid(0)
                        DescrizionePriorità = Trim(.GetString(1))
                        ' MinutiResponse and MinutiFix are read with GetInt16, so those columns
                        ' must be smallint. Any other column type makes the read throw
                        ' InvalidCastException.
                        MiMinutiResponse = .GetInt16(2)
                        MiMinutiFix = .GetInt16(3)

                        Item = New LanleRix.ImageControls.ImageControlItem
                        Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                        Item.Text = DescrizionePriorità
                        Item.Tag = MiSIDPriorità
                        ImageComboTipiPriorità.AddItem(Item)

                        ' Response and fix minutes come only from the priority matching the call's
                        ' SIDPriorità. With no match, the previous values remain and are shown.
                        If MiSIDPriorità.ToString = SIDPriorità.ToString Then
                            J = K
                            MinutiResponse = MiMinutiResponse
                            MinutiFix = MiMinutiFix
                        End If
                        K += 1
                    End If
                    .Close()
                End With
            Else
                Item = New LanleRix.ImageControls.ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                Item.Text = My.Resources.ACCESSO_NEGATO
                Item.Tag = SIDPriorità
                ImageComboTipiPriorità.AddItem(Item)
                ' With MyErr still True, the second priority query is skipped and the minute
                ' labels are reset to zero further down.
                ImageComboTipiPriorità.SelectedIndex = 0
                ImageComboTipiPriorità.Enabled = False
            End If
            If MyErr = False Then
                MessaggioErrore2 = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                MessaggioErrore2 &= " from ContrattiTipiPriorità"
                MessaggioErrore2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                MessaggioErrore2 &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
                MessaggioErrore2 &= "   and SIDPriorità <> '" & GUID_SISTEMA.ToString & "'"
                MessaggioErrore2 &= " order by DescrizionePriorità"
                StringaSQL = MessaggioErrore2
                Cm = New SqlCommand(StringaSQL, Cn)
                Try
                    Dr = Cm.ExecuteReader
                Catch ex As Exception
                    MyErr = True
                    MyMsgErr = ex.Message
                End Try
                If MyErr = False Then
                    With Dr
                        If .HasRows = True Then
                            Do While .Read()
                                MiSIDPriorità = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                MiMinutiResponse = .GetInt16(2)
                                MiMinutiFix = .GetInt16(3)

                                Item = New LanleRix.ImageControls.ImageControlItem
                                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                                Item.Text = DescrizionePriorità
                                Item.Tag = MiSIDPriorità
                                ImageComboTipiPriorità.AddItem(Item)

                                If MiSIDPriorità.ToString = SIDPriorità.ToString Then
                                    J = K
                                    MinutiResponse = MiMinutiResponse
                                    MinutiFix = MiMinutiFix
                                End If
                                K += 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' The clear drops any system priority item added by the first query before the
                    ' access-denied item is added.
                    ImageComboTipiPriorità.Clear()
                    Item = New LanleRix.ImageControls.ImageControlItem
                    Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    Item.Text = My.Resources.ACCESSO_NEGATO
                    Item.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(Item)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False
                End If
            End If
            If MyErr = False Then
                ' CStr writes the minute counts as plain numbers, so 90 response minutes shows as
                ' 90.
                LabelMinutiResponse1.Text = CStr(MinutiResponse)
                LabelMinutiFix1.Text = CStr(MinutiFix)
                ImageComboTipiPriorità.SelectedIndex = J
            Else
                ' After a failure both times are zeroed, so the labels show 0 instead of values
                ' left from an earlier load.
                MinutiResponse = 0
                MinutiFix = 0
                LabelMinutiResponse1.Text = CStr(MinutiResponse)
                LabelMinutiFix1.Text = CStr(MinutiFix)
            End If

            'Tipi copertura
            MyErr = False
            ' The chart is reset to a copy of the hidden picture box's image before DisegnaGrafico
            ' is called. Working on a clone leaves the template unchanged for the next load.
            Dim ImmagineGraficoPrecedente As System.Drawing.Image = PictureBoxGrafico.Image
            ' Clone returns an Object, which is converted implicitly to Image for this assignment.
            ' The hidden picture box keeps the untouched template.
            PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone()
            ' The replaced image is disposed unless it is the template itself, so repeated loads
            ' do not keep old chart bitmaps alive, and the template is never disposed.
            If ImmagineGraficoPrecedente IsNot Nothing AndAlso ImmagineGraficoPrecedente IsNot PictureBoxGraficoNascosto.Image Then ImmagineGraficoPrecedente.Dispose()
            ' Coverage follows the priority pattern. An optional system coverage takes index 0,
            ' then the contract's other coverages follow in description order.
            ImageComboTipiCopertura.Clear()
            J = 0
            K = 0
            MessaggioErrore2 = "Select SIDCopertura, DescrizioneCopertura"
            MessaggioErrore2 &= " from ContrattiTipiCopertura"
            MessaggioErrore2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            MessaggioErrore2 &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
            ' Like priorities, coverages are filtered by the call's SIDContratto, so the combo
            ' lists only that contract's entries.
            MessaggioErrore2 &= "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"
            StringaSQL = MessaggioErrore2
            Cm = New SqlCommand(StringaSQL, Cn)
            Try
                Dr = Cm.ExecuteReader
            Catch ex As Exception
                MyErr = True
                MyMsgErr = ex.Message
            End Try
            If MyErr = False Then
                With Dr
                    If .HasRows = True Then
                        .Read()
                        MiSIDCopertura = .GetGuid(0)
                        DescrizioneCopertura = Trim(.GetString(1))

                        Item = New LanleRix.ImageControls.ImageControlItem
                        Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                        Item.Text = DescrizioneCopertura
                        Item.Tag = MiSIDCopertura
                        ImageComboTipiCopertura.AddItem(Item)

                        ' Coverage has no extra values to copy, so only the selection index is
                        ' tracked. Example: with no system coverage and the call's coverage third
                        ' in description order, J = 2.
                        If MiSIDCopertura.ToString = SIDCopertura.ToString Then
                            J = K
                        End If
                        K += 1
                    End If
                    .Close()
                End With
            Else
                Item = New LanleRix.ImageControls.ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                Item.Text = My.Resources.ACCESSO_NEGATO
                Item.Tag = SIDCopertura
                ImageComboTipiCopertura.AddItem(Item)
                ImageComboTipiCopertura.SelectedIndex = 0
                ImageComboTipiCopertura.Enabled = False
            End If
            If MyErr = False Then
                MessaggioErrore2 = "Select SIDCopertura, DescrizioneCopertura"
                MessaggioErrore2 &= " from ContrattiTipiCopertura"
                MessaggioErrore2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                MessaggioErrore2 &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
                MessaggioErrore2 &= "   and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
                MessaggioErrore2 &= " order by DescrizioneCopertura"
                StringaSQL = MessaggioErrore2
                Cm = New SqlCommand(StringaSQL, Cn)
                Try
                    Dr = Cm.ExecuteReader
                Catch ex As Exception
                    MyErr = True
                    MyMsgErr = ex.Message
                End Try
                If MyErr = False Then
                    With Dr
                        If .HasRows = True Then
                            Do While .Read()
                                MiSIDCopertura = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))

                                Item = New LanleRix.ImageControls.ImageControlItem
                                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                Item.Text = DescrizioneCopertura
                                Item.Tag = MiSIDCopertura
                                ImageComboTipiCopertura.AddItem(Item)

                                If MiSIDCopertura.ToString = SIDCopertura.ToString Then
                                    J = K
                                End If
                                K += 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' The clear removes a system coverage item the first query may have added.
                    ImageComboTipiCopertura.Clear()
                    Item = New LanleRix.ImageControls.ImageControlItem
                    Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    Item.Text = My.Resources.ACCESSO_NEGATO
                    Item.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(Item)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If
            End If
            If MyErr = False Then
                ImageComboTipiCopertura.SelectedIndex = J
            End If

            ' This is called whether or not the coverage lists loaded. It uses the SIDs from the
            ' call row, not the combo selections.
            DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

            'Tipi servizi accessori
            MyErr = False
            ImageComboServiziAccessori.Clear()
            ' This list has no placeholder and nothing in it is matched to the call. Both paths
            ' end with index 0 selected.
            MessaggioErrore2 = "Select SIDServizioAccessorio, DescrizioneServizioAccessorio"
            MessaggioErrore2 &= " from ServiziAccessori"
            MessaggioErrore2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            MessaggioErrore2 &= " order by DescrizioneServizioAccessorio"
            StringaSQL = MessaggioErrore2
            Cm = New SqlCommand(StringaSQL, Cn)
            Try
                Dr = Cm.ExecuteReader
            Catch ex As Exception
                MyErr = True
                MyMsgErr = ex.Message
            End Try
            If MyErr = False Then
                With Dr
                    If .HasRows = True Then
                        Do While .Read()
                            ' SIDServizioAccessorio and DescrizioneServizioAccessorio are class
                            ' members. After the loop they hold the last row read.
                            SIDServizioAccessorio = .GetGuid(0)
                            DescrizioneServizioAccessorio = Trim(.GetString(1))

                            Item = New LanleRix.ImageControls.ImageControlItem
                            Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SERVIZIOACCESSORIO)
                            Item.Text = DescrizioneServizioAccessorio
                            Item.Tag = SIDServizioAccessorio
                            ImageComboServiziAccessori.AddItem(Item)
                        Loop
                    End If
                    .Close()
                End With
            Else
                Item = New LanleRix.ImageControls.ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SERVIZIOACCESSORIO_VIETATO)
                Item.Text = My.Resources.ACCESSO_NEGATO
                ' Tagged with GUID_NULLO rather than a call SID, because this list is not matched
                ' to any value stored on the call.
                Item.Tag = GUID_NULLO
                ImageComboServiziAccessori.AddItem(Item)
                ImageComboServiziAccessori.SelectedIndex = 0
                ImageComboServiziAccessori.Enabled = False
                ' With no list there is nothing to add, so the add button is disabled as well.
                ' Both are re-enabled at the start of the next load.
                ButtonAggiungiServizio.Enabled = False
            End If
            ImageComboServiziAccessori.SelectedIndex = 0
            MyErr = False

            'End
            Finally
                ' Dr may be an already closed reader from an earlier section, hence the IsClosed
                ' test. Closing Cn here ends the connection before the calls that follow the Try.
                If Dr IsNot Nothing AndAlso Not Dr.IsClosed Then Dr.Close()
                Cn.Close()
            End Try
            ' CaricaServiziAccessori runs after the connection is closed, and only when no
            ' exception escaped the Try block.
            CaricaServiziAccessori()
            ' This is the normal exit from the single-pass loop. The failed-open path reaches the
            ' same place through the earlier Exit Do.
            Exit Do
        Loop
        ' This runs after the loop, so the document list loads even when the connection failed to
        ' open. It receives the server, database and timeout instead of this connection.
        ElencoDocumentiChiamata.CaricaDocumentiChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata)
    End Sub

End Class
