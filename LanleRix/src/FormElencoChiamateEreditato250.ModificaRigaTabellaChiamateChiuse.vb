' Copies the current call's values held in the form's members into one existing row of the grid
' GrigliaDatiVB, touching only the columns that TabellaChiamateChiuseInterno marks as shown. Plain
' values such as the year, the number and the dates go straight into cell values. The
' organization, hardware, group, fault, operator, suspension, repair, contract, priority, coverage
' and flag columns are filled by a FunzioniTabelle read or an Icone call against NomeServer and
' NomeDatabase, and the result of that read picks black text with the normal icon or red text with
' the "VIETATO/VIETATA" icon. The expiry and status columns derive font weight and colour from
' which of the closing, suspension and assignment dates differ from DATA_DUMMY. Those members must
' hold the intended call before this is invoked, because nothing here reloads them.
Imports LanleRix.IconeHardware
Imports LanleRix.Organizzazioni
Imports LanleRix.Chiamate
Imports LanleRix.Assegnazione
Imports LanleRix.Sospensione
Imports LanleRix.Riparazione
Imports LanleRix.ImageControls

Partial Public Class FormElencoChiamateEreditato250
    Inherits FormElencoChiamateEreditatoGenerico

#Region " Default interface 250 "

    '************************************************************************
    ' Sub        : ModificaRigaTabellaChiamateChiuse
    '
    ' Descrizione: identica a ModificaRigaTabellaChiamate250, ma aggiorna la sola VB (vecchia tab. chiusi)
    '
    ' Parametri  : - NumeroRiga    : Integer
    '************************************************************************
    Public Sub ModificaRigaTabellaChiamateChiuse(ByVal NumeroRiga As Integer)

        'Aggiorno i dati DELLA RIGA indicata...

        Dim Cella As DataGridViewCell
        ' Image-and-text cell. Assigning a grid cell to this variable casts it, so every column
        ' written through C must hold DataGridViewImageAndTextCell cells or the assignment throws.
        Dim C As DataGridViewImageAndTextCell
        ' A new Icone instance is made on each call. Its ImageListDinamica supplies every image
        ' set below, and its hardware string is read back after the hardware description call in
        ' section 4.
        Dim Icone As New Icone
        ' Reused as the output buffer for every description read in this method, not only the
        ' hardware one. Each lookup writes its text here, and the text is then copied into the
        ' cell.
        Dim StringaHardware As String
        Dim Riga As DataGridViewRow

        ' An index below zero or at or past Rows.Count leaves the grid untouched and the method
        ' returns without error. For example, with 5 rows, NumeroRiga 5 does nothing. Both
        ' comparisons are always evaluated, because And does not short-circuit.
        If NumeroRiga >= 0 And NumeroRiga < GrigliaDatiVB.Rows.Count Then

            ' Riga is assigned but the cells below are reached through
            ' GrigliaDatiVB.Item(columnIndex, NumeroRiga), not through this row object.
            Riga = GrigliaDatiVB.Rows(NumeroRiga)

            ' 1)  Ragione sociale
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
                ' The column is found by the configured NomeColonna. Its Index and NumeroRiga then
                ' address the cell. Every other section passes the name through UCase first.
                C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna).Index, NumeroRiga)
                ' The organization's description arrives in StringaHardware. A True result gives
                ' black text with the normal organization icon, and False gives red text with the
                ' forbidden icon.
                If FunzioniTabelle.LeggiDescrizioneOrganizzazione(NomeServer, NomeDatabase, ConnectionTimeOut_internal, StringaHardware, SIDOrganizzazione) Then
                    C.Style.ForeColor = Color.Black
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ORGANIZZAZIONE)
                Else
                    C.Style.ForeColor = Color.Red
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
                ' The text is set after the branch, so whatever the read left in StringaHardware
                ' is shown whether the read succeeded or not.
                C.Testo = StringaHardware
            End If

            ' 2)  Anno di riferimento
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).SwMostraColonna Then
                ' Plain cells, such as the year, take the member's value directly. No icon, colour
                ' or font is applied.
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).NomeColonna)).Index, NumeroRiga)
                Cella.Value = AnnoRiferimento
            End If

            ' 3)  Numero progressivo Chiamata
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                Cella.Value = NumeroChiamata
            End If

            ' 4)  Descrizione hardware dep
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE).SwMostraColonna Then
                C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE).NomeColonna)).Index, NumeroRiga)
                ' This call decides only the colour: a False result paints the text red. The text
                ' itself is read afterwards from the same Icone instance, so this call must stay
                ' before the read of StringaHardwareCorrente.
                If Not Icone.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDatabase, SIDOrganizzazione, SIDHardware) Then
                    C.Style.ForeColor = Color.Red
                Else
                    C.Style.ForeColor = Color.Black
                End If
                ' Two steps nest here. LeggiSIDTipoHardwareCorrente first reads the hardware's
                ' current type SID for this organization, then
                ' CodiceIconaDinamicaPerSIDTipoHardware turns that SID into an index into
                ' ImageListDinamica.
                C.Immagine = Icone.ImageListDinamica.Images(Icone.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDatabase, SIDOrganizzazione, FunzioniTabelle.LeggiSIDTipoHardwareCorrente(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)))
                ' This is read from the Icone instance after the extended-description call above.
                ' Moving it before that call, or onto another Icone instance, changes what is
                ' shown.
                C.Testo = Icone.StringaHardwareCorrente
            End If

            ' 5)  Nome contatto dep
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO).NomeColonna)).Index, NumeroRiga)
                Cella.Value = NomeContatto
            End If

            ' 6)  Telefono
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO).NomeColonna)).Index, NumeroRiga)
                Cella.Value = TelefonoContatto
            End If

            ' 7)  Email
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO).NomeColonna)).Index, NumeroRiga)
                Cella.Value = EMailContatto
            End If

            ' 8)  Data apertura
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_APERTURA).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_APERTURA).NomeColonna)).Index, NumeroRiga)
                ' A date equal to DATA_DUMMY is treated as not set, and the cell gets an empty
                ' string instead of the placeholder date.
                If Not DataApertura = DATA_DUMMY Then
                    Cella.Value = DataApertura
                Else
                    Cella.Value = ""
                End If
            End If

            ' 9)  Login operatore apertura
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).SwMostraColonna Then
                ' The login text is written even when blank, which clears the cell's text.
                C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).NomeColonna)).Index, NumeroRiga)
                C.Testo = LoginOperatoreApertura
                ' An icon is assigned only for a non-blank login after Trim. A blank or space-only
                ' login leaves the cell's image as it was.
                If Trim(LoginOperatoreApertura) <> "" Then
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_OPERATORE)
                End If
            End If

            ' 10) Scadenza
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).NomeColonna)).Index, NumeroRiga)
                ' A still-open call (closing date unset) shows a deadline, and a closed one shows
                ' its closing date. The deadline is DataFixLimite once the call is assigned,
                ' otherwise DataResponseLimite.
                If DataChiusura = DATA_DUMMY Then
                    If Not DataAssegnazione = DATA_DUMMY Then
                        Cella.Value = DataFixLimite
                        ' There are three outcomes per deadline. Example with AllarmeChiamate = 60
                        ' at 10:00: a deadline of 12:00 is past 11:00, giving regular black; 10:30
                        ' is between now and 11:00, giving bold red; 09:00 has already passed,
                        ' giving bold black.
                        If DataFixLimite >= Now() Then
                            ' AllarmeChiamate is a number of minutes added to Now() to make the
                            ' warning window. A deadline on or after now plus that window counts
                            ' as not yet close.
                            If DataFixLimite >= DateAdd(DateInterval.Minute, ChiaviRegistro_public.AllarmeChiamate, Now()) Then
                                ' FontStyle.Regular is zero, so Or-ing it keeps the grid's own
                                ' font style unchanged. A new Font is built from the grid font so
                                ' the cell matches the grid's family and size.
                                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                Cella.Style.ForeColor = Color.Black
                            Else
                                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                Cella.Style.ForeColor = Color.Red
                            End If
                        Else
                            ' The deadline is already earlier than Now(). Bold black is used here,
                            ' unlike bold red for a deadline inside the warning window.
                            Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            Cella.Style.ForeColor = Color.Black
                        End If
                    Else
                        ' An unassigned open call is measured against the response deadline. The
                        ' thresholds and styles match the fix-deadline branch above.
                        Cella.Value = DataResponseLimite
                        If DataResponseLimite >= Now() Then
                            If DataResponseLimite >= DateAdd(DateInterval.Minute, ChiaviRegistro_public.AllarmeChiamate, Now()) Then
                                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                Cella.Style.ForeColor = Color.Black
                            Else
                                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                Cella.Style.ForeColor = Color.Red
                            End If
                        Else
                            Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            Cella.Style.ForeColor = Color.Black
                        End If
                    End If
                Else
                    ' A closed call shows its closing date in this column in regular black, with
                    ' no deadline comparison.
                    Cella.Value = DataChiusura
                    Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Cella.Style.ForeColor = Color.Black
                End If
            End If

            ' 11) Stato
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                ' The status text comes from resources and depends only on three dates and
                ' SIDSospensione. The closing date is checked first, so a closed call never shows
                ' an open, assigned or plain suspended status.
                If DataChiusura = DATA_DUMMY Then
                    ' An open, suspended call is drawn in blue with a regular font in each of its
                    ' three cases below.
                    If Not DataSospensione = DATA_DUMMY Then
                        ' A suspension whose SID equals GUID_SISTEMA shows the
                        ' administrative-suspension text, whether or not the call is assigned.
                        If SIDSospensione = GUID_SISTEMA Then
                            Cella.Value = My.Resources.Sospensione_amministrativa
                            Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            Cella.Style.ForeColor = Color.Blue
                        Else
                            If Not DataAssegnazione = DATA_DUMMY Then
                                Cella.Value = My.Resources.Assegnata_sospesa
                                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                Cella.Style.ForeColor = Color.Blue
                            Else
                                Cella.Value = My.Resources.Sospesa
                                Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                Cella.Style.ForeColor = Color.Blue
                            End If
                        End If
                    Else
                        ' For an open, unsuspended call, assigned gives regular red and unassigned
                        ' gives bold red. Example: DataAssegnazione = DATA_DUMMY with no
                        ' suspension and no closing yields Aperta in bold red.
                        If Not DataAssegnazione = DATA_DUMMY Then
                            Cella.Value = My.Resources.Assegnata
                            Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            Cella.Style.ForeColor = Color.Red
                        Else
                            Cella.Value = My.Resources.Aperta
                            Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            Cella.Style.ForeColor = Color.Red
                        End If
                    End If
                Else
                    ' A closed call keeps the mark of a suspension: a suspension date still set
                    ' gives Sospesa_chiusa instead of Chiusa, both in regular black.
                    If Not DataSospensione = DATA_DUMMY Then
                        Cella.Value = My.Resources.Sospesa_chiusa
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Cella.Style.ForeColor = Color.Black
                    Else
                        Cella.Value = My.Resources.Chiusa
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Cella.Style.ForeColor = Color.Black
                    End If
                End If
            End If

            ' 12) Descrizione gruppo
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna Then
                C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, NumeroRiga)
                ' The shared buffer is cleared before each read, so text from an earlier column is
                ' not reused if the read leaves the buffer unchanged.
                StringaHardware = ""
                ' The support group is looked up by both the organization SID and the group SID.
                ' On False the cell goes red with the forbidden group icon, and the buffer's text
                ' is still written.
                If FunzioniTabelle.LeggiDescrizioneGruppoSupporto250(NomeServer, NomeDatabase, ConnectionTimeOut_internal, StringaHardware, SIDOrganizzazione, SIDGruppoSupporto) Then
                    C.Style.ForeColor = Color.Black
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                Else
                    C.Style.ForeColor = Color.Red
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
                C.Testo = StringaHardware
                C.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' 13) Descrizione guasto
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO).SwMostraColonna Then
                ' The fault description follows the same pattern as the group: clear the buffer,
                ' read it, colour it by the result, then set the text and a regular font.
                C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO).NomeColonna)).Index, NumeroRiga)
                StringaHardware = ""
                If FunzioniTabelle.LeggiDescrizioneGuasto(NomeServer, NomeDatabase, ConnectionTimeOut_internal, StringaHardware, SIDOrganizzazione, SIDGuasto) Then
                    C.Style.ForeColor = Color.Black
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GUASTO)
                Else
                    C.Style.ForeColor = Color.Red
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GUASTO_VIETATO)
                End If
                C.Testo = StringaHardware
                C.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' 14) Descrizione note guasto dep
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO).NomeColonna)).Index, NumeroRiga)
                ' The note is first passed through NormalizzaCampoFreeText, and the normalized
                ' string becomes the cell value.
                Cella.Value = NormalizzaCampoFreeText(NoteGuasto)
                ' If normalization changed the text, the raw note goes into the tooltip so the
                ' full original stays reachable by hovering. Otherwise the tooltip is set to empty
                ' so an earlier tooltip on this cell is cleared.
                If Cella.Value <> NoteGuasto Then Cella.ToolTipText = NoteGuasto Else Cella.ToolTipText = ""
            End If

            ' 15) Data prima assegnazione
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
                ' The first assignment date is written only when set. DATA_DUMMY gives an empty
                ' cell, the same rule used for the opening date.
                If Not DataAssegnazione = DATA_DUMMY Then
                    Cella.Value = DataAssegnazione
                Else
                    Cella.Value = ""
                End If
            End If

            ' 16) Login operatore assegnazione
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).SwMostraColonna Then
                C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
                C.Testo = LoginOperatoreAssegnazione
                If Trim(LoginOperatoreAssegnazione) <> "" Then
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_OPERATORE)
                End If
            End If

            ' 17) Login operatore assegnato
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).SwMostraColonna Then
                C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga)
                C.Testo = LoginOperatoreAssegnato
                If Trim(LoginOperatoreAssegnato) <> "" Then
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_OPERATORE)
                End If
            End If

            ' 18) Descrizione operatore assegnato
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).SwMostraColonna Then
                ' When the call is unassigned this cell is not written at all, so its previous
                ' text, icon and colour remain.
                If Not DataAssegnazione = DATA_DUMMY Then
                    C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga)
                    StringaHardware = ""
                    ' Unlike the other lookups, the assigned operator is found through the call's
                    ' year and number inside the organization, not through an operator SID.
                    If FunzioniTabelle.LeggiDescrizioneOperatoreAssegnato(NomeServer, NomeDatabase, ConnectionTimeOut_internal, StringaHardware, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata) Then
                        C.Style.ForeColor = Color.Black
                        C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_OPERATORE)
                    Else
                        C.Style.ForeColor = Color.Red
                        C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_OPERATORE_VIETATO)
                    End If
                    C.Testo = StringaHardware
                    C.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            ' 19) Data Sospensione
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                ' An unset suspension date writes an empty string, as the opening date does, so a
                ' date left from an earlier refresh does not stay.
                If Not DataSospensione = DATA_DUMMY Then
                    Cella.Value = DataSospensione
                Else
                    Cella.Value = ""
                End If
            End If

            ' 20) Login operatore sospensione
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).SwMostraColonna Then
                C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                C.Testo = LoginOperatoreSospensione
                If Trim(LoginOperatoreSospensione) <> "" Then
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_OPERATORE)
                End If
            End If

            ' 21) Descrizione sospensione
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).SwMostraColonna Then
                ' The suspension description is read only for a suspended call. Otherwise the cell
                ' keeps its earlier contents.
                If Not DataSospensione = DATA_DUMMY Then
                    C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                    StringaHardware = ""
                    ' The suspension is looked up by SIDSospensione within the organization. A
                    ' False result gives red text with the forbidden suspension icon.
                    If FunzioniTabelle.LeggiDescrizioneSospensione(NomeServer, NomeDatabase, ConnectionTimeOut_internal, StringaHardware, SIDOrganizzazione, SIDSospensione) Then
                        C.Style.ForeColor = Color.Black
                        C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SOSPENSIONE)
                    Else
                        C.Style.ForeColor = Color.Red
                        C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SOSPENSIONE_VIETATA)
                    End If
                    C.Testo = StringaHardware
                    C.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            ' 22) Descrizione note sospensione dep
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                Cella.Value = NormalizzaCampoFreeText(NoteSospensione)
                If Cella.Value <> NoteSospensione Then Cella.ToolTipText = NoteSospensione Else Cella.ToolTipText = ""
            End If

            ' 23) Data chiusura
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).NomeColonna)).Index, NumeroRiga)
                ' An unset closing date writes an empty string, as for the suspension date.
                If Not DataChiusura = DATA_DUMMY Then
                    Cella.Value = DataChiusura
                Else
                    Cella.Value = ""
                End If
            End If

            ' 24) Login operatore chiusura
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).SwMostraColonna Then
                C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).NomeColonna)).Index, NumeroRiga)
                C.Testo = LoginOperatoreChiusura
                If Trim(LoginOperatoreChiusura) <> "" Then
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_OPERATORE)
                End If
            End If

            ' 25) Descrizione riparazione
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE).SwMostraColonna Then
                ' The repair description is filled only once the call has a closing date. An open
                ' call leaves this cell untouched.
                If Not DataChiusura = DATA_DUMMY Then
                    C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE).NomeColonna)).Index, NumeroRiga)
                    StringaHardware = ""
                    If FunzioniTabelle.LeggiDescrizioneRiparazione(NomeServer, NomeDatabase, ConnectionTimeOut_internal, StringaHardware, SIDOrganizzazione, SIDRiparazione) Then
                        C.Style.ForeColor = Color.Black
                        C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_RIPARAZIONE)
                    Else
                        C.Style.ForeColor = Color.Red
                        C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_RIPARAZIONE_VIETATA)
                    End If
                    C.Testo = StringaHardware
                    C.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            ' 26) Descrizione note riparazione dep
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE).NomeColonna)).Index, NumeroRiga)
                Cella.Value = NormalizzaCampoFreeText(NoteRiparazione)
                If Cella.Value <> NoteRiparazione Then Cella.ToolTipText = NoteRiparazione Else Cella.ToolTipText = ""
            End If

            ' 27) Descrizione contratto
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).SwMostraColonna Then
                C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, NumeroRiga)
                StringaHardware = ""
                ' The contract is looked up by SIDContratto within the organization, with the
                ' usual black/red and normal/forbidden icon choice on the boolean result.
                If FunzioniTabelle.LeggiDescrizioneContratto250(NomeServer, NomeDatabase, ConnectionTimeOut_internal, StringaHardware, SIDOrganizzazione, SIDContratto) Then
                    C.Style.ForeColor = Color.Black
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CONTRATTO)
                Else
                    C.Style.ForeColor = Color.Red
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CONTRATTO_VIETATO)
                End If
                C.Testo = StringaHardware
                C.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' 28) Descrizione priorità
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).SwMostraColonna Then
                C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).NomeColonna)).Index, NumeroRiga)
                StringaHardware = ""
                ' Priority is looked up with SIDContratto as well as SIDPriorità, so the same
                ' priority SID can resolve differently under another contract.
                If FunzioniTabelle.LeggiDescrizionePriorità250(NomeServer, NomeDatabase, ConnectionTimeOut_internal, StringaHardware, SIDOrganizzazione, SIDContratto, SIDPriorità) Then
                    C.Style.ForeColor = Color.Black
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA)
                Else
                    C.Style.ForeColor = Color.Red
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                End If
                C.Testo = StringaHardware
                C.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' 29) Descrizione copertura
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).SwMostraColonna Then
                C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).NomeColonna)).Index, NumeroRiga)
                StringaHardware = ""
                ' Coverage is also resolved within the contract, using the organization, contract
                ' and coverage SIDs together.
                If FunzioniTabelle.LeggiDescrizioneCopertura250(NomeServer, NomeDatabase, ConnectionTimeOut_internal, StringaHardware, SIDOrganizzazione, SIDContratto, SIDCopertura) Then
                    C.Style.ForeColor = Color.Black
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                Else
                    C.Style.ForeColor = Color.Red
                    C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                End If
                C.Testo = StringaHardware
                C.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' 73)  Descrizione Flag1
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).SwMostraColonna Then
                ' A flag SID equal to GUID_SISTEMA skips the whole section, leaving the cell as it
                ' was. Only other SIDs trigger the lookup.
                If SIDFlag1 <> GUID_SISTEMA Then

                    C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).NomeColonna)).Index, NumeroRiga)
                    StringaHardware = ""
                    ' The flag description goes into the buffer. Success gives black with
                    ' IMMAGINE_FLAG, and failure gives red with IMMAGINE_FLAG_VIETATO, the same
                    ' pair used for all three flags.
                    If FunzioniTabelle.LeggiDescrizioneFlag1(NomeServer, NomeDatabase, ConnectionTimeOut_internal, StringaHardware, SIDOrganizzazione, SIDFlag1) Then
                        C.Style.ForeColor = Color.Black
                        C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
                    Else
                        C.Style.ForeColor = Color.Red
                        C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG_VIETATO)
                    End If
                    C.Testo = StringaHardware
                    C.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            ' 74)  Note Flag1
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG1).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG1).NomeColonna)).Index, NumeroRiga)
                ' Flag notes are written whatever the flag's SID, unlike the flag description just
                ' above, and they follow the normalize-then-tooltip rule of the other note
                ' columns.
                Cella.Value = NormalizzaCampoFreeText(NoteFlag1)
                If Cella.Value <> NoteFlag1 Then Cella.ToolTipText = NoteFlag1 Else Cella.ToolTipText = ""
            End If

            ' 75)  Descrizione Flag2
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).SwMostraColonna Then
                ' The second flag repeats the first flag's rule: a GUID_SISTEMA SID leaves the
                ' description cell untouched.
                If SIDFlag2 <> GUID_SISTEMA Then
                    C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).NomeColonna)).Index, NumeroRiga)
                    StringaHardware = ""
                    If FunzioniTabelle.LeggiDescrizioneFlag2(NomeServer, NomeDatabase, ConnectionTimeOut_internal, StringaHardware, SIDOrganizzazione, SIDFlag2) Then
                        C.Style.ForeColor = Color.Black
                        C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
                    Else
                        C.Style.ForeColor = Color.Red
                        C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG_VIETATO)
                    End If
                    C.Testo = StringaHardware
                    C.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            ' 76)  Note Flag2
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG2).SwMostraColonna Then
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG2).NomeColonna)).Index, NumeroRiga)
                Cella.Value = NormalizzaCampoFreeText(NoteFlag2)
                If Cella.Value <> NoteFlag2 Then Cella.ToolTipText = NoteFlag2 Else Cella.ToolTipText = ""
            End If

            ' 77)  Descrizione Flag3
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).SwMostraColonna Then
                ' The third flag is handled like the first two, with its own SID and read function
                ' but the same icons.
                If SIDFlag3 <> GUID_SISTEMA Then
                    C = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).NomeColonna)).Index, NumeroRiga)
                    StringaHardware = ""
                    If FunzioniTabelle.LeggiDescrizioneFlag3(NomeServer, NomeDatabase, ConnectionTimeOut_internal, StringaHardware, SIDOrganizzazione, SIDFlag3) Then
                        C.Style.ForeColor = Color.Black
                        C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
                    Else
                        C.Style.ForeColor = Color.Red
                        C.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG_VIETATO)
                    End If
                    C.Testo = StringaHardware
                    C.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If
            End If

            ' 78)  Note Flag3
            If TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG3).SwMostraColonna Then
                ' This is the last column handled. Its note is normalized for display, and the raw
                ' text is kept as the tooltip only when the two differ.
                Cella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG3).NomeColonna)).Index, NumeroRiga)
                Cella.Value = NormalizzaCampoFreeText(NoteFlag3)
                If Cella.Value <> NoteFlag3 Then Cella.ToolTipText = NoteFlag3 Else Cella.ToolTipText = ""
            End If

        End If

    End Sub

#End Region

End Class
