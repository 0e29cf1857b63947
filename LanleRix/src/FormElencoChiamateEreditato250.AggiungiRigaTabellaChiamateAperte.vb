' Appends one row to the calls grid GrigliaDatiVB for the call whose data currently sits in the
' form's instance members, filling only the columns that TabellaChiamateAperteInterno marks as
' shown. The method takes no parameters, so the caller must first load the record's year, number,
' dates, SID values, operator logins and notes into those members, then invoke it once per record.
' Descriptive columns are resolved through FunzioniTabelle lookups against NomeServer_internal and
' NomeDataBase_internal. Each lookup's Boolean result picks either black text with the normal icon
' or red text with the matching VIETATA or VIETATO icon. Dates equal to ModuloInizio.DATA_DUMMY
' count as not set, and they drive both the deadline column and the status column, while columns
' are auto-resized only when the new row lands near the visible area.
Imports LanleRix.Struttura
Partial Public Class FormElencoChiamateEreditato250
    Inherits FormElencoChiamateEreditatoGenerico

    ''' <summary>
    ''' Adds exactly one row per invocation and fills it in place. The row is inserted before any
    ''' cell is written, so an exception raised by a lookup, a cast or a column search further down
    ''' leaves a partly filled row in the grid.
    ''' </summary>
    Public Sub AggiungiRigaTabellaChiamateAperte()
        Dim IndiceRiga, IndiceColonna As Integer
        Dim Cella As DataGridViewCell
        Dim CellaDigitale As ImageControls.DataGridViewImageAndTextCell
        ' A fresh Icone instance is built for every row. The hardware column below reads
        ' StringaHardwareCorrente back from this same instance after calling one of its methods,
        ' so that column must keep using this object.
        Dim Icone As New IconeHardware.Icone
        ' StringaTestoCella carries lookup descriptions into the image-and-text cells. Every
        ' column after the organization one resets it to an empty string before its lookup, so a
        ' lookup that leaves it untouched shows empty text rather than the previous column's
        ' description.
        Dim StringaTestoCella As String

        ' When SwRichiestaChiusuraForm is True nothing is added and the grid is left exactly as it
        ' was.
        If Not SwRichiestaChiusuraForm Then

            ' Rows.Add returns the index of the new row, and every cell access below addresses
            ' that index. The row must exist before any of its cells can be reached through
            ' GrigliaDatiVB(column, row).
            IndiceRiga = GrigliaDatiVB.Rows.Add
            ' The row's Tag holds a PuntatoreOggettoTicket built from the organization SID,
            ' GUID_NULLO, the year and the call number, and it is set whatever columns are shown.
            ' CShort throws an OverflowException if AnnoRiferimento is outside -32768 to 32767.
            GrigliaDatiVB.Rows.Item(IndiceRiga).Tag = New StoredProcedures.PuntatoreOggettoTicket(SIDOrganizzazione, ModuloInizio.GUID_NULLO, CShort(AnnoRiferimento), NumeroChiamata)

            ' Every column block follows the same pattern: test SwMostraColonna, find the grid
            ' column by NomeColonna, then fill the cell at IndiceRiga. A shown column whose name
            ' is not in the grid makes Columns.Item return Nothing and .Index throw, so the grid's
            ' columns and TabellaChiamateAperteInterno must stay in step.
            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna).Index
                ' The CType requires this column's cells to be DataGridViewImageAndTextCell. A
                ' column built with another cell type raises InvalidCastException here, and the
                ' same holds for every CellaDigitale cast below.
                CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)

                ' The text shown is whatever StringaTestoCella holds after the lookup. True gives
                ' black text with the organization icon. False gives red text with
                ' IMMAGINE_ORGANIZZAZIONE_VIETATA, and the cell still shows the text left by the
                ' call.
                If FunzioniTabelle.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, h, StringaTestoCella, SIDOrganizzazione) Then
                    CellaDigitale.Style.ForeColor = Color.Black
                    CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_ORGANIZZAZIONE)
                Else
                    CellaDigitale.Style.ForeColor = Color.Red
                    CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If

                CellaDigitale.Testo = StringaTestoCella
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).SwMostraColonna Then
                ' Year and call number go into plain cells as raw values, with no lookup and no
                ' styling applied.
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)
                Cella.Value = AnnoRiferimento
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)
                Cella.Value = NumeroChiamata
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE).NomeColonna)).Index
                CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)

                ' The Boolean result of GeneraStringaEstesaDescrizioneOggettoHardware decides only
                ' the colour. False gives red and True gives black, and neither result changes
                ' which icon or text is used.
                If Not Icone.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware) Then
                    CellaDigitale.Style.ForeColor = Color.Red
                Else
                    CellaDigitale.Style.ForeColor = Color.Black
                End If
                ' The icon is resolved in three steps. LeggiSIDTipoHardwareCorrente obtains the
                ' hardware type SID for SIDHardware, CodiceIconaDinamicaPerSIDTipoHardware turns
                ' it into an icon code, and that code indexes ImageListIconeDinamiche_internal
                ' rather than the ImageListDinamica used by every other column.
                CellaDigitale.Immagine = Icone.ImageListIconeDinamiche_internal.Images.Item(Icone.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, FunzioniTabelle.LeggiSIDTipoHardwareCorrente(NomeServer_internal, NomeDataBase_internal, h, SIDOrganizzazione, SIDHardware)))
                ' The text is read from StringaHardwareCorrente on the same Icone instance on
                ' which GeneraStringaEstesaDescrizioneOggettoHardware was just called. These steps
                ' therefore stay on one instance and in this order.
                CellaDigitale.Testo = Icone.StringaHardwareCorrente
            End If

            ' Contact name, phone and e-mail are copied into plain cells exactly as held, with no
            ' normalization or tooltip.
            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)
                Cella.Value = NomeContatto
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)
                Cella.Value = TelefonoContatto
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)
                Cella.Value = EMailContatto
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_APERTURA).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_APERTURA).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)

                ' DATA_DUMMY marks an unset opening date. In that case the cell gets an empty
                ' string instead of showing the placeholder date.
                If DataApertura <> ModuloInizio.DATA_DUMMY Then
                    Cella.Value = DataApertura
                Else
                    Cella.Value = ""
                End If
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).NomeColonna)).Index
                CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                ' The login text is always written. The operator icon is added only when the login
                ' is non-blank after Trim, so a login made only of spaces shows no icon, and the
                ' same rule applies to the other login columns below.
                CellaDigitale.Testo = LoginOperatoreApertura
                If Trim(LoginOperatoreApertura) <> "" Then CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_OPERATORE)
            End If

            ' For closed calls the deadline column shows the closure date. For open calls it shows
            ' DataFixLimite once the call is assigned, and DataResponseLimite otherwise.
            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)

                ' DataChiusura equal to DATA_DUMMY means the call is still open, and only then is
                ' a deadline compared with the current time.
                If DataChiusura = ModuloInizio.DATA_DUMMY Then

                    ' An assigned call is measured against DataFixLimite and an unassigned one
                    ' against DataResponseLimite, and both branches apply the same three-way
                    ' styling.
                    If DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                        Cella.Value = DataFixLimite

                        ' A limit at least AllarmeChiamate minutes ahead is regular black, one
                        ' inside that window is bold red, and one already past is bold black. With
                        ' AllarmeChiamate = 30 and the clock at 10:00, a limit of 11:00 is regular
                        ' black, 10:20 is bold red because 10:20 < 10:30, and 9:50 is bold black.
                        If DataFixLimite >= Date.Now Then
                            ' DateAdd shifts Date.Now by ChiaviRegistro_public.AllarmeChiamate
                            ' minutes. The comparison uses >=, so a limit falling exactly at now
                            ' plus the window still gets regular styling.
                            If DataFixLimite >= DateAdd(DateInterval.Minute, ChiaviRegistro_public.AllarmeChiamate, Date.Now) Then
                                Cella.Style.Font = FontCella(FontStyle.Regular)
                                Cella.Style.ForeColor = Color.Black
                            Else
                                Cella.Style.Font = FontCella(FontStyle.Bold)
                                Cella.Style.ForeColor = Color.Red
                            End If
                        Else
                            Cella.Style.Font = FontCella(FontStyle.Bold)
                            Cella.Style.ForeColor = Color.Black
                        End If
                    Else
                        Cella.Value = DataResponseLimite

                        ' These are the same thresholds and styles as the DataFixLimite branch,
                        ' applied to DataResponseLimite. With AllarmeChiamate = 0, every limit
                        ' that is not already past is styled regular black.
                        If DataResponseLimite >= Date.Now Then
                            If DataResponseLimite >= DateAdd(DateInterval.Minute, ChiaviRegistro_public.AllarmeChiamate, Date.Now) Then
                                Cella.Style.Font = FontCella(FontStyle.Regular)
                                Cella.Style.ForeColor = Color.Black
                            Else
                                Cella.Style.Font = FontCella(FontStyle.Bold)
                                Cella.Style.ForeColor = Color.Red
                            End If
                        Else
                            Cella.Style.Font = FontCella(FontStyle.Bold)
                            Cella.Style.ForeColor = Color.Black
                        End If
                    End If

                Else
                    ' A closed call shows its closure date styled regular black, however that date
                    ' compares with the current time.
                    Cella.Value = DataChiusura
                    Cella.Style.Font = FontCella(FontStyle.Regular)
                    Cella.Style.ForeColor = Color.Black
                End If

            End If

            ' The status is chosen from which dates are set, tested in this order: closed or open,
            ' then suspended or not, then for open suspended calls whether SIDSospensione equals
            ' GUID_SISTEMA, and finally assigned or not.
            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)

                If DataChiusura = ModuloInizio.DATA_DUMMY Then

                    If DataSospensione <> ModuloInizio.DATA_DUMMY Then

                        ' An open suspended call whose SIDSospensione is GUID_SISTEMA shows
                        ' Sospensione_amministrativa in regular blue, whatever its assignment
                        ' date.
                        If SIDSospensione = ModuloInizio.GUID_SISTEMA Then
                            Cella.Value = My.Resources.Sospensione_amministrativa
                            Cella.Style.Font = FontCella(FontStyle.Regular)
                            Cella.Style.ForeColor = Color.Blue
                        Else

                            ' Other open suspended calls show Assegnata_sospesa or Sospesa
                            ' depending on DataAssegnazione, and both are regular blue.
                            If DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                                Cella.Value = My.Resources.Assegnata_sospesa
                                Cella.Style.Font = FontCella(FontStyle.Regular)
                                Cella.Style.ForeColor = Color.Blue
                            Else
                                Cella.Value = My.Resources.Sospesa
                                Cella.Style.Font = FontCella(FontStyle.Regular)
                                Cella.Style.ForeColor = Color.Blue
                            End If

                        End If

                    Else

                        ' Open calls that are not suspended show Assegnata in regular red, or
                        ' Aperta in bold red when no assignment date is set. For example,
                        ' DataChiusura and DataSospensione both at DATA_DUMMY with
                        ' DataAssegnazione set gives Assegnata.
                        If DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                            Cella.Value = My.Resources.Assegnata
                            Cella.Style.Font = FontCella(FontStyle.Regular)
                            Cella.Style.ForeColor = Color.Red
                        Else
                            Cella.Value = My.Resources.Aperta
                            Cella.Style.Font = FontCella(FontStyle.Bold)
                            Cella.Style.ForeColor = Color.Red
                        End If

                    End If

                Else

                    ' Closed calls show Sospesa_chiusa if a suspension date is set, otherwise
                    ' Chiusa, both regular black. SIDSospensione and DataAssegnazione are not
                    ' consulted on this branch.
                    If DataSospensione <> ModuloInizio.DATA_DUMMY Then
                        Cella.Value = My.Resources.Sospesa_chiusa
                        Cella.Style.Font = FontCella(FontStyle.Regular)
                        Cella.Style.ForeColor = Color.Black
                    Else
                        Cella.Value = My.Resources.Chiusa
                        Cella.Style.Font = FontCella(FontStyle.Regular)
                        Cella.Style.ForeColor = Color.Black
                    End If

                End If

            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index
                CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                StringaTestoCella = ""

                ' The support group is looked up by organization and SIDGruppoSupporto. It uses
                ' the same black or red and icon choice as the organization column, and it also
                ' forces the font to regular.
                If FunzioniTabelle.LeggiDescrizioneGruppoSupporto250(NomeServer_internal, NomeDataBase_internal, h, StringaTestoCella, SIDOrganizzazione, SIDGruppoSupporto) Then
                    CellaDigitale.Style.ForeColor = Color.Black
                    CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GRUPPOSUPPORTO)
                Else
                    CellaDigitale.Style.ForeColor = Color.Red
                    CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If

                CellaDigitale.Testo = StringaTestoCella
                CellaDigitale.Style.Font = FontCella(FontStyle.Regular)
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO).NomeColonna)).Index
                CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                StringaTestoCella = ""

                ' The fault description is looked up by organization and SIDGuasto, with the same
                ' black or red and icon pattern.
                If FunzioniTabelle.LeggiDescrizioneGuasto(NomeServer_internal, NomeDataBase_internal, h, StringaTestoCella, SIDOrganizzazione, SIDGuasto) Then
                    CellaDigitale.Style.ForeColor = Color.Black
                    CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GUASTO)
                Else
                    CellaDigitale.Style.ForeColor = Color.Red
                    CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GUASTO_VIETATO)
                End If

                CellaDigitale.Testo = StringaTestoCella
                CellaDigitale.Style.Font = FontCella(FontStyle.Regular)
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)
                ' The cell shows the output of NormalizzaCampoFreeText. When that differs from the
                ' raw NoteGuasto, the raw text is put in the tooltip so the original can still be
                ' read. Otherwise the tooltip is set empty.
                Cella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(NoteGuasto)
                If Cella.Value <> NoteGuasto Then Cella.ToolTipText = NoteGuasto Else Cella.ToolTipText = ""
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)

                ' An unset assignment date leaves an empty string, as the opening date does.
                If DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                    Cella.Value = DataAssegnazione
                Else
                    Cella.Value = ""
                End If
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).NomeColonna)).Index
                CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                CellaDigitale.Testo = LoginOperatoreAssegnazione
                If Trim(LoginOperatoreAssegnazione) <> "" Then CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_OPERATORE)
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).NomeColonna)).Index
                CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                CellaDigitale.Testo = LoginOperatoreAssegnato
                If Trim(LoginOperatoreAssegnato) <> "" Then CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_OPERATORE)
            End If

            ' The assigned-operator description is filled only when DataAssegnazione is set.
            ' Otherwise the cell keeps the default value of a newly added row and gets no icon.
            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).SwMostraColonna Then

                If DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                    IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).NomeColonna)).Index
                    CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                    StringaTestoCella = ""

                    ' This lookup is keyed on the organization, year and call number, not on a SID
                    ' as the other description lookups are.
                    If FunzioniTabelle.LeggiDescrizioneOperatoreAssegnato(NomeServer_internal, NomeDataBase_internal, h, StringaTestoCella, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata) Then
                        CellaDigitale.Style.ForeColor = Color.Black
                        CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_OPERATORE)
                    Else
                        CellaDigitale.Style.ForeColor = Color.Red
                        CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_OPERATORE_VIETATO)
                    End If

                    CellaDigitale.Testo = StringaTestoCella
                    CellaDigitale.Style.Font = FontCella(FontStyle.Regular)
                End If

            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)

                ' An unset suspension date leaves the cell untouched, so it keeps its default
                ' value rather than the empty string written for the opening and assignment dates.
                If DataSospensione <> ModuloInizio.DATA_DUMMY Then
                    Cella.Value = DataSospensione
                End If

            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).NomeColonna)).Index
                CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                CellaDigitale.Testo = LoginOperatoreSospensione
                If Trim(LoginOperatoreSospensione) <> "" Then CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_OPERATORE)
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).SwMostraColonna Then

                ' The suspension description is looked up only when DataSospensione is set, using
                ' SIDSospensione.
                If DataSospensione <> ModuloInizio.DATA_DUMMY Then
                    IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).NomeColonna)).Index
                    CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                    StringaTestoCella = ""

                    If FunzioniTabelle.LeggiDescrizioneSospensione(NomeServer_internal, NomeDataBase_internal, h, StringaTestoCella, SIDOrganizzazione, SIDSospensione) Then
                        CellaDigitale.Style.ForeColor = Color.Black
                        CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_SOSPENSIONE)
                    Else
                        CellaDigitale.Style.ForeColor = Color.Red
                        CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_SOSPENSIONE_VIETATA)
                    End If

                    CellaDigitale.Testo = StringaTestoCella
                    CellaDigitale.Style.Font = FontCella(FontStyle.Regular)
                End If

            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)
                ' Suspension notes follow the same pattern as the fault notes: the normalized text
                ' goes in the cell, and the raw text goes in the tooltip only when the two differ.
                Cella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(NoteSospensione)
                If Cella.Value <> NoteSospensione Then Cella.ToolTipText = NoteSospensione Else Cella.ToolTipText = ""
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)

                ' As with the suspension date, the closure date is written only when it is set.
                ' Otherwise the cell keeps its default value.
                If DataChiusura <> ModuloInizio.DATA_DUMMY Then
                    Cella.Value = DataChiusura
                End If

            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).NomeColonna)).Index
                CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                CellaDigitale.Testo = LoginOperatoreChiusura
                If Trim(LoginOperatoreChiusura) <> "" Then CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_OPERATORE)
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE).SwMostraColonna Then

                ' The repair description is looked up only for closed calls. Open calls leave this
                ' cell empty with no icon.
                If DataChiusura <> ModuloInizio.DATA_DUMMY Then
                    IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE).NomeColonna)).Index
                    CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                    StringaTestoCella = ""

                    If FunzioniTabelle.LeggiDescrizioneRiparazione(NomeServer_internal, NomeDataBase_internal, h, StringaTestoCella, SIDOrganizzazione, SIDRiparazione) Then
                        CellaDigitale.Style.ForeColor = Color.Black
                        CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_RIPARAZIONE)
                    Else
                        CellaDigitale.Style.ForeColor = Color.Red
                        CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_RIPARAZIONE_VIETATA)
                    End If

                    CellaDigitale.Testo = StringaTestoCella
                    CellaDigitale.Style.Font = FontCella(FontStyle.Regular)
                End If

            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)
                ' Repair notes are normalized the same way, with the raw text kept in the tooltip
                ' when normalization changed it.
                Cella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(NoteRiparazione)
                If Cella.Value <> NoteRiparazione Then Cella.ToolTipText = NoteRiparazione Else Cella.ToolTipText = ""
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).NomeColonna)).Index
                CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                StringaTestoCella = ""

                ' The contract description is looked up by organization and SIDContratto, with the
                ' same colour and icon pattern.
                If FunzioniTabelle.LeggiDescrizioneContratto250(NomeServer_internal, NomeDataBase_internal, h, StringaTestoCella, SIDOrganizzazione, SIDContratto) Then
                    CellaDigitale.Style.ForeColor = Color.Black
                    CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO)
                Else
                    CellaDigitale.Style.ForeColor = Color.Red
                    CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO_VIETATO)
                End If

                CellaDigitale.Testo = StringaTestoCella
                CellaDigitale.Style.Font = FontCella(FontStyle.Regular)
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).NomeColonna)).Index
                CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                StringaTestoCella = ""

                ' The priority lookup takes SIDContratto as well as SIDPriorità, so the priority
                ' text depends on the contract SID too.
                If FunzioniTabelle.LeggiDescrizionePriorità250(NomeServer_internal, NomeDataBase_internal, h, StringaTestoCella, SIDOrganizzazione, SIDContratto, SIDPriorità) Then
                    CellaDigitale.Style.ForeColor = Color.Black
                    CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
                Else
                    CellaDigitale.Style.ForeColor = Color.Red
                    CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                End If

                CellaDigitale.Testo = StringaTestoCella
                CellaDigitale.Style.Font = FontCella(FontStyle.Regular)
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).NomeColonna)).Index
                CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                StringaTestoCella = ""

                ' The coverage lookup also takes SIDContratto alongside SIDCopertura, in the same
                ' way as the priority lookup.
                If FunzioniTabelle.LeggiDescrizioneCopertura250(NomeServer_internal, NomeDataBase_internal, h, StringaTestoCella, SIDOrganizzazione, SIDContratto, SIDCopertura) Then
                    CellaDigitale.Style.ForeColor = Color.Black
                    CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
                Else
                    CellaDigitale.Style.ForeColor = Color.Red
                    CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                End If

                CellaDigitale.Testo = StringaTestoCella
                CellaDigitale.Style.Font = FontCella(FontStyle.Regular)
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).SwMostraColonna Then

                ' A flag SID equal to GUID_SISTEMA skips the lookup entirely, leaving the cell
                ' with no text and no icon. Flags 2 and 3 below follow the same rule.
                If SIDFlag1 <> ModuloInizio.GUID_SISTEMA Then
                    IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).NomeColonna)).Index
                    CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                    StringaTestoCella = ""

                    If FunzioniTabelle.LeggiDescrizioneFlag1(NomeServer_internal, NomeDataBase_internal, h, StringaTestoCella, SIDOrganizzazione, SIDFlag1) Then
                        CellaDigitale.Style.ForeColor = Color.Black
                        CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
                    Else
                        CellaDigitale.Style.ForeColor = Color.Red
                        CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG_VIETATO)
                    End If

                    CellaDigitale.Testo = StringaTestoCella
                    CellaDigitale.Style.Font = FontCella(FontStyle.Regular)
                End If
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG1).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG1).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)
                ' Flag notes are filled even when the flag's own description was skipped, and they
                ' use the same normalize-and-tooltip pattern as the other notes.
                Cella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(NoteFlag1)
                If Cella.Value <> NoteFlag1 Then Cella.ToolTipText = NoteFlag1 Else Cella.ToolTipText = ""
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).SwMostraColonna Then

                If SIDFlag2 <> ModuloInizio.GUID_SISTEMA Then
                    IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).NomeColonna)).Index
                    CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                    StringaTestoCella = ""

                    ' This mirrors the first flag, using SIDFlag2 and LeggiDescrizioneFlag2 with
                    ' the same flag icons.
                    If FunzioniTabelle.LeggiDescrizioneFlag2(NomeServer_internal, NomeDataBase_internal, h, StringaTestoCella, SIDOrganizzazione, SIDFlag2) Then
                        CellaDigitale.Style.ForeColor = Color.Black
                        CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
                    Else
                        CellaDigitale.Style.ForeColor = Color.Red
                        CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG_VIETATO)
                    End If

                    CellaDigitale.Testo = StringaTestoCella
                    CellaDigitale.Style.Font = FontCella(FontStyle.Regular)
                End If
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG2).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG2).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)
                Cella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(NoteFlag2)
                If Cella.Value <> NoteFlag2 Then Cella.ToolTipText = NoteFlag2 Else Cella.ToolTipText = ""
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).SwMostraColonna Then

                If SIDFlag3 <> ModuloInizio.GUID_SISTEMA Then
                    IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).NomeColonna)).Index
                    CellaDigitale = CType(GrigliaDatiVB(IndiceColonna, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
                    StringaTestoCella = ""

                    ' This mirrors the first flag, using SIDFlag3 and LeggiDescrizioneFlag3 with
                    ' the same flag icons.
                    If FunzioniTabelle.LeggiDescrizioneFlag3(NomeServer_internal, NomeDataBase_internal, h, StringaTestoCella, SIDOrganizzazione, SIDFlag3) Then
                        CellaDigitale.Style.ForeColor = Color.Black
                        CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
                    Else
                        CellaDigitale.Style.ForeColor = Color.Red
                        CellaDigitale.Immagine = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG_VIETATO)
                    End If

                    CellaDigitale.Testo = StringaTestoCella
                    CellaDigitale.Style.Font = FontCella(FontStyle.Regular)
                End If
            End If

            If TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG3).SwMostraColonna Then
                IndiceColonna = GrigliaDatiVB.Columns.Item(UCase(TabellaChiamateAperteInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG3).NomeColonna)).Index
                Cella = GrigliaDatiVB(IndiceColonna, IndiceRiga)
                Cella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(NoteFlag3)
                If Cella.Value <> NoteFlag3 Then Cella.ToolTipText = NoteFlag3 Else Cella.ToolTipText = ""
            End If

            ' AutoResizeColumns runs only when the new row index is at most
            ' FirstDisplayedScrollingRowIndex plus DisplayedRowCount(False), so rows added well
            ' below the visible area skip the resize. For example, with row 40 first on screen and
            ' 20 rows fully shown, rows up to index 60 trigger a resize and row 75 does not.
            If IndiceRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                GrigliaDatiVB.AutoResizeColumns()
            End If

        End If

    End Sub

End Class
