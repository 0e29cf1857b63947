' Refreshes one row of the calls grid from the call data the form currently holds in its members.
' For each column the column table marks as shown, it finds the cell by column name, writes a
' date, number or login, or looks up a description in the database through FunzioniTabelle and
' colours the cell black when the lookup succeeds and red when it fails. Deadline and status cells
' are styled from the opening, assignment, suspension and closing dates. Free-text notes are
' normalised for display, with the full text kept in a tooltip when it differs. A database
' connection is opened for the update and closed in a Finally block.
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware
Imports LanleRix.Organizzazioni
Imports LanleRix.ImageControls
Imports LanleRix.Contatti
Imports LanleRix.Contratti
Imports LanleRix.AreeSupporto
Imports LanleRix.Priorita
Imports LanleRix.Coperture
Imports LanleRix.Servizi
Imports LanleRix.OrdiniServizio
Imports LanleRix.TipiHardware
Imports LanleRix.Hardware
Imports LanleRix.GruppiElencoChiamate
Imports LanleRix.Flags
Imports LanleRix.Stampe
Imports LanleRix.StoredProcedures
Imports LanleRix.FrameworkRilevamento

Partial Public Class FormElencoChiamateEreditato250
    Inherits FormElencoChiamateEreditatoGenerico

    '*********************************************************************************
    '* Aggiorna la riga della griglia corrispondente alla chiamata indicata tramite la
    '* variabile della classe NumeroRiga.
    '* Riceve l'indice della riga da modificare.
    '*********************************************************************************
    Public Sub ModificaRigaTabellaChiamateAperte(ByVal NumeroRiga As Integer)
        ' Plain cell, used for columns that hold only a value: dates, numbers, status text and
        ' notes.
        Dim CellaGriglia As DataGridViewCell
        ' Cell with both an image and a text part. It is used for description and operator
        ' columns, which get an icon next to their text.
        Dim CellaML As DataGridViewImageAndTextCell
        ' Opened once per row update and closed in the Finally block, whatever happens in between.
        Dim ConnessioneAlDB As SqlConnection
        ' A new Icone per call supplies the image lists, the icon indexes and the hardware
        ' description text used below.
        Dim Icona As Icone
        ' Shared scratch buffer for the description lookups, passed to each FunzioniTabelle call
        ' as the place to put its text.
        Dim Stringa As String

        '* definisco l'oggetto che rappresenta la riga corrente nella griglia 

        Icona = New Icone

        '* verifico che esista la riga della griglia indicata 

        If NumeroRiga >= 0 And NumeroRiga < GrigliaDatiVB.Rows.Count Then
            '* eseguo la connessione al database 

            ConnessioneAlDB = New SqlConnection(New StoredProcedures.SP(ConnectionTimeOut_internal).StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            ' Open sits before the Try, so if it throws, the Finally is not reached and the
            ' exception goes straight to the caller.
            ConnessioneAlDB.Open()

            ' Every cell read below comes from class members such as SIDOrganizzazione,
            ' AnnoRiferimento and the Data* fields, not from the row itself. These members must
            ' already hold the call that belongs to NumeroRiga. Columns whose SwMostraColonna is
            ' False are skipped, and their cells keep their previous content.
            Try

            '* carico gli oggetti della riga corrente 

            With GrigliaDatiVB.Rows(NumeroRiga)
                ' Organisation column: the organisation description is looked up by
                ' SIDOrganizzazione, and a failed lookup switches the cell to red with the
                ' forbidden-organisation icon.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
                    '* descrizione organizzazione 

                    CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna).Index, NumeroRiga)

                    ' Reset before the lookup, so text from an earlier column can never show up
                    ' here if the call leaves the buffer untouched.
                    Stringa = ""

                    ' A True result gives black text with the normal organisation icon. Any other
                    ' result goes to the Else branch, and the text shown is whatever ended up in
                    ' Stringa.
                    If FunzioniTabelle.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione) = True Then
                        CellaML.Style.ForeColor = Color.Black
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_ORGANIZZAZIONE)
                    Else
                        ' Red text together with the "vietata" icon is how this method marks a
                        ' reference that could not be resolved. The other lookup columns below
                        ' follow the same pattern.
                        CellaML.Style.ForeColor = Color.Red
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    End If

                    ' The text is written after the colour and icon, in both branches, so a failed
                    ' lookup still shows what the call left in Stringa, possibly empty.
                    CellaML.Testo = Stringa
                End If

                ' Year and call number are written exactly as held in the members. Together with
                ' SIDOrganizzazione they identify the call in the operator lookup further down.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).SwMostraColonna Then
                    '* anno riferimento 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).NomeColonna)).Index, NumeroRiga)
                    ' Written without any sentinel check, unlike the date columns.
                    CellaGriglia.Value = AnnoRiferimento
                End If

                ' Call number column, copied directly from NumeroChiamata.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).SwMostraColonna Then
                    '* numero chiamata 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
                    CellaGriglia.Value = NumeroChiamata
                End If

                ' Hardware column: validity sets the colour, while the icon comes from the
                ' hardware type and the text from the Icona instance.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE).SwMostraColonna Then
                    '* descrizione hardware 

                    CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE).NomeColonna)).Index, NumeroRiga)

                    ' A False result marks the text red. The icon and text below are still set in
                    ' both cases.
                    If Icona.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware) = False Then
                        '* segnalo il box dell'oggetto come non valido 

                        CellaML.Style.ForeColor = Color.Red
                    Else
                        CellaML.Style.ForeColor = Color.Black
                    End If

                    ' Icon index chain: the current hardware type SID is read from the database
                    ' for this organisation and hardware. Icona then maps that type to an icon
                    ' code, which indexes ImageListIconeDinamiche_internal.
                    CellaML.Immagine = Icona.ImageListIconeDinamiche_internal.Images(Icona.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, FunzioniTabelle.LeggiSIDTipoHardwareCorrente(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)))
                    ' The text is taken from Icona.StringaHardwareCorrente after
                    ' GeneraStringaEstesaDescrizioneOggettoHardware has run on this same instance.
                    ' Keep both on the one Icona object and in this order.
                    CellaML.Testo = Icona.StringaHardwareCorrente
                End If

                ' The contact name, phone and e-mail columns copy the members as they are, with no
                ' lookup and no colouring.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO).SwMostraColonna Then
                    '* verifico che esista il contatto e lo visualizzo 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO).NomeColonna)).Index, NumeroRiga)
                    ' Name, phone and e-mail follow the same pattern, each in its own column
                    ' entry.
                    CellaGriglia.Value = NomeContatto
                End If

                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO).SwMostraColonna Then
                    '* verifico che esista il contatto e lo visualizzo 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO).NomeColonna)).Index, NumeroRiga)
                    CellaGriglia.Value = TelefonoContatto
                End If

                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO).SwMostraColonna Then
                    '* verifico che esista il contatto e lo visualizzo 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO).NomeColonna)).Index, NumeroRiga)
                    CellaGriglia.Value = EMailContatto
                End If

                ' Date columns treat ModuloInizio.DATA_DUMMY as "no date" and show an empty string
                ' instead of the sentinel value.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DATA_APERTURA).SwMostraColonna Then
                    '* data e ora apertura 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DATA_APERTURA).NomeColonna)).Index, NumeroRiga)

                    ' For example, a call that has not been opened yet still holds DATA_DUMMY, so
                    ' its cell shows as blank.
                    If DataApertura <> ModuloInizio.DATA_DUMMY Then
                        CellaGriglia.Value = DataApertura
                    Else
                        CellaGriglia.Value = ""
                    End If
                End If

                ' Operator login columns: the text is always written, but the operator icon is set
                ' only when the login is not blank after trimming.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).SwMostraColonna Then
                    '* operatore apertura 

                    CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).NomeColonna)).Index, NumeroRiga)
                    CellaML.Testo = LoginOperatoreApertura

                    ' With a blank login, no image is assigned here, so the cell keeps whatever
                    ' image it already had.
                    If Trim(LoginOperatoreApertura) <> "" Then
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_OPERATORE)
                    End If
                End If

                ' Deadline column: a closed call shows its closing date. An open call shows its
                ' fix limit once assigned, or its response limit before that, styled by how close
                ' the limit is.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).SwMostraColonna Then
                    '* verifico se chiuso oppure no per decidere se visualizzare il limite di fix 
                    '* oppure la chiusura 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).NomeColonna)).Index, NumeroRiga)

                    ' An open call is one whose DataChiusura is still the DATA_DUMMY sentinel.
                    If DataChiusura = ModuloInizio.DATA_DUMMY Then
                        '* verifico se assegnata oppure no per decidere se visualizzare il limite di response 
                        '* oppure quello di fix 

                        If DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                            ' An assigned call is measured against the fix limit rather than the
                            ' response limit.
                            CellaGriglia.Value = DataFixLimite

                            '* verifico che le date abbiano senso per poter decidere quale valore segnalare come 
                            '* vietato 

                            If DataFixLimite >= Date.Now Then
                                ' AllarmeChiamate is a number of minutes. Example with 30: at
                                ' 10:00 a limit of 11:00 falls after 10:30, so the cell is regular
                                ' black. A limit of 10:20 is still in the future but inside the
                                ' window, so it is bold red. A limit of 9:50 has already passed,
                                ' so it is bold black.
                                If DataFixLimite >= DateAdd(DateInterval.Minute, ModuloInizio.ChiaviRegistro_public.AllarmeChiamate, Now()) Then
                                    ' FontStyle.Regular is zero, so OR-ing it keeps the grid
                                    ' font's own style unchanged. The Bold variants add bold on
                                    ' top of that style.
                                    CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                    CellaGriglia.Style.ForeColor = Color.Black
                                Else
                                    ' Bold red: the limit is still ahead, but within
                                    ' AllarmeChiamate minutes of now.
                                    CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                    CellaGriglia.Style.ForeColor = Color.Red
                                End If
                            Else
                                ' Bold black: the limit is already in the past, a separate case
                                ' from the red alarm window.
                                CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellaGriglia.Style.ForeColor = Color.Black
                            End If
                        Else
                            ' A call not yet assigned is measured against its response limit, with
                            ' the same three-way styling as the fix limit.
                            CellaGriglia.Value = DataResponseLimite

                            '* verifico che le date abbiano senso per poter decidere quale valore segnalare come 
                            '* vietato 

                            If DataResponseLimite >= Date.Now Then
                                ' Same thresholds as the fix branch: at or beyond now plus
                                ' AllarmeChiamate minutes is regular black, inside the window is
                                ' bold red, and past is bold black.
                                If DataResponseLimite >= DateAdd(DateInterval.Minute, ModuloInizio.ChiaviRegistro_public.AllarmeChiamate, Now()) Then
                                    CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                    CellaGriglia.Style.ForeColor = Color.Black
                                Else
                                    CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                    CellaGriglia.Style.ForeColor = Color.Red
                                End If
                            Else
                                CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellaGriglia.Style.ForeColor = Color.Black
                            End If
                        End If
                    Else
                        '* visualizzo la data di chiusura senza prevedere situazioni di aviso (non ha senso 
                        '* per le chiamate chiuse) 

                        CellaGriglia.Value = DataChiusura
                        ' Closed calls always get regular black text, which resets any bold or red
                        ' left from when the call was open.
                        CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        CellaGriglia.Style.ForeColor = Color.Black
                    End If
                End If

                ' Status column: the text comes from the resources, chosen by which of the
                ' closing, suspension and assignment dates differ from DATA_DUMMY. Closing is
                ' checked first, then suspension, then assignment.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).SwMostraColonna Then
                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).NomeColonna)).Index, NumeroRiga)

                    ' Open calls get their status from suspension first and assignment second.
                    ' Suspended states are blue, and unsuspended open states are red.
                    If DataChiusura = ModuloInizio.DATA_DUMMY Then
                        If DataSospensione <> ModuloInizio.DATA_DUMMY Then
                            ' A suspension whose SID equals ModuloInizio.GUID_SISTEMA is shown as
                            ' the administrative suspension, whether or not the call is assigned.
                            If SIDSospensione = ModuloInizio.GUID_SISTEMA Then
                                CellaGriglia.Value = My.Resources.Sospensione_amministrativa
                                CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                CellaGriglia.Style.ForeColor = Color.Blue
                            Else
                                ' Any other suspension is shown as suspended-and-assigned or
                                ' simply suspended, depending on DataAssegnazione.
                                If DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                                    CellaGriglia.Value = My.Resources.Assegnata_sospesa
                                    CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                    CellaGriglia.Style.ForeColor = Color.Blue
                                Else
                                    CellaGriglia.Value = My.Resources.Sospesa
                                    CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                    CellaGriglia.Style.ForeColor = Color.Blue
                                End If
                            End If
                        Else
                            ' Not suspended: an assigned call is regular red, while an open,
                            ' unassigned call is bold red, the most prominent state.
                            If DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                                CellaGriglia.Value = My.Resources.Assegnata
                                CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                CellaGriglia.Style.ForeColor = Color.Red
                            Else
                                CellaGriglia.Value = My.Resources.Aperta
                                CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                                CellaGriglia.Style.ForeColor = Color.Red
                            End If
                        End If
                    Else
                        ' Closed calls are black, and shown as suspended-closed when they also
                        ' carry a suspension date.
                        If DataSospensione <> ModuloInizio.DATA_DUMMY Then
                            CellaGriglia.Value = My.Resources.Sospesa_chiusa
                            CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            CellaGriglia.Style.ForeColor = Color.Black
                        Else
                            CellaGriglia.Value = My.Resources.Chiusa
                            CellaGriglia.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            CellaGriglia.Style.ForeColor = Color.Black
                        End If
                    End If
                End If

                ' Support group column: the lookup uses SIDOrganizzazione and SIDGruppoSupporto,
                ' with black or red and the normal or forbidden icon as for the organisation.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna Then
                    '* descrizione gruppo supporto 

                    CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, NumeroRiga)

                    ' Cleared before each lookup, as for every description column.
                    Stringa = ""

                    ' A True result gives black text with the normal icon; anything else gives red
                    ' text with the "vietato" icon.
                    If FunzioniTabelle.LeggiDescrizioneGruppoSupporto250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDGruppoSupporto) = True Then
                        CellaML.Style.ForeColor = Color.Black
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_GRUPPOSUPPORTO)
                    Else
                        CellaML.Style.ForeColor = Color.Red
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    End If

                    CellaML.Testo = Stringa

                    ' The font is reset to the grid's style, so any bold set earlier on this cell
                    ' is removed.
                    CellaML.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If

                ' Fault description column, looked up by SIDGuasto within the organisation, using
                ' the same black/red and icon pattern.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO).SwMostraColonna Then
                    '* descrizione guasto 

                    CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO).NomeColonna)).Index, NumeroRiga)

                    Stringa = ""

                    If FunzioniTabelle.LeggiDescrizioneGuasto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDGuasto) = True Then
                        CellaML.Style.ForeColor = Color.Black
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_GUASTO)
                    Else
                        CellaML.Style.ForeColor = Color.Red
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_GUASTO_VIETATO)
                    End If

                    CellaML.Testo = Stringa

                    CellaML.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If

                ' Notes columns: the cell shows the normalised text, and the tooltip carries the
                ' raw text only when normalisation changed it.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO).SwMostraColonna Then
                    '* note richiesta 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO).NomeColonna)).Index, NumeroRiga)
                    ' NormalizzaCampoFreeText produces the display form. The original NoteGuasto
                    ' is kept for the comparison below.
                    CellaGriglia.Value = NormalizzaCampoFreeText(NoteGuasto)

                    ' The tooltip is cleared when the two texts are equal, so no stale tooltip
                    ' from an earlier value stays on the row.
                    If CellaGriglia.Value <> NoteGuasto Then
                        CellaGriglia.ToolTipText = NoteGuasto
                    Else
                        CellaGriglia.ToolTipText = ""
                    End If
                End If

                ' First assignment date, shown blank while DataAssegnazione is still DATA_DUMMY.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).SwMostraColonna Then
                    '* data e ora prima assegnazione 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)

                    If DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                        CellaGriglia.Value = DataAssegnazione
                    Else
                        CellaGriglia.Value = ""
                    End If
                End If

                ' Login of the operator who made the assignment, written with the same blank-login
                ' icon rule as the other operator columns.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).SwMostraColonna Then
                    '* operatore assegnazione 

                    CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
                    CellaML.Testo = LoginOperatoreAssegnazione

                    If Trim(LoginOperatoreAssegnazione) <> "" Then
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_OPERATORE)
                    End If
                End If

                ' Login of the operator the call is assigned to, handled the same way.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).SwMostraColonna Then
                    '* operatore assegnataz. 

                    CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga)
                    CellaML.Testo = LoginOperatoreAssegnato

                    If Trim(LoginOperatoreAssegnato) <> "" Then
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_OPERATORE)
                    End If
                End If

                ' Assigned operator description: looked up only for assigned calls. For unassigned
                ' calls the cell is not touched and keeps its previous content.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).SwMostraColonna Then
                    '* descrizione operatore assegnato 

                    If DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                        CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga)

                        Stringa = ""

                        ' The operator is found by organisation, year and call number, not by an
                        ' operator SID.
                        If FunzioniTabelle.LeggiDescrizioneOperatoreAssegnato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata) = True Then
                            CellaML.Style.ForeColor = Color.Black
                            CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_OPERATORE)
                        Else
                            CellaML.Style.ForeColor = Color.Red
                            CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_OPERATORE_VIETATO)
                        End If

                        CellaML.Testo = Stringa

                        CellaML.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    End If
                End If

                ' Suspension date, shown blank while DataSospensione is still DATA_DUMMY.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).SwMostraColonna Then
                    '* data sospensione 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)

                    If DataSospensione <> ModuloInizio.DATA_DUMMY Then
                        CellaGriglia.Value = DataSospensione
                    Else
                        CellaGriglia.Value = ""
                    End If
                End If

                ' Login of the operator who suspended the call, with the same icon rule.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).SwMostraColonna Then
                    '* operatore sospensione 

                    CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                    CellaML.Testo = LoginOperatoreSospensione

                    If Trim(LoginOperatoreSospensione) <> "" Then
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_OPERATORE)
                    End If
                End If

                ' Suspension description: looked up by SIDSospensione only when the call has a
                ' suspension date. Otherwise the cell is left as it was.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).SwMostraColonna Then
                    '* descrizione sospensione 

                    If DataSospensione <> ModuloInizio.DATA_DUMMY Then
                        CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)

                        Stringa = ""

                        If FunzioniTabelle.LeggiDescrizioneSospensione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDSospensione) = True Then
                            CellaML.Style.ForeColor = Color.Black
                            CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_SOSPENSIONE)
                        Else
                            CellaML.Style.ForeColor = Color.Red
                            CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_SOSPENSIONE_VIETATA)
                        End If

                        CellaML.Testo = Stringa

                        CellaML.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    End If
                End If

                ' Suspension notes, shown normalised with the full text in the tooltip when the
                ' two differ.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE).SwMostraColonna Then
                    '* note sospensione 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
                    CellaGriglia.Value = NormalizzaCampoFreeText(NoteSospensione)

                    If CellaGriglia.Value <> NoteSospensione Then
                        CellaGriglia.ToolTipText = NoteSospensione
                    Else
                        CellaGriglia.ToolTipText = ""
                    End If
                End If

                ' Closing date, shown blank while DataChiusura is still DATA_DUMMY.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).SwMostraColonna Then
                    '* data e ora chiusura 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).NomeColonna)).Index, NumeroRiga)

                    If DataChiusura <> ModuloInizio.DATA_DUMMY Then
                        CellaGriglia.Value = DataChiusura
                    Else
                        CellaGriglia.Value = ""
                    End If
                End If

                ' Login of the closing operator, with the same icon rule.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).SwMostraColonna Then
                    '* operatore chiusura 

                    CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).NomeColonna)).Index, NumeroRiga)
                    CellaML.Testo = LoginOperatoreChiusura

                    If Trim(LoginOperatoreChiusura) <> "" Then
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_OPERATORE)
                    End If
                End If

                ' Repair description: looked up by SIDRiparazione only for closed calls. For open
                ' calls the cell is left untouched.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE).SwMostraColonna Then
                    '* descrizione riparazione 

                    If DataChiusura <> ModuloInizio.DATA_DUMMY Then
                        CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE).NomeColonna)).Index, NumeroRiga)

                        Stringa = ""

                        If FunzioniTabelle.LeggiDescrizioneRiparazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDRiparazione) = True Then
                            CellaML.Style.ForeColor = Color.Black
                            CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_RIPARAZIONE)
                        Else
                            CellaML.Style.ForeColor = Color.Red
                            CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_RIPARAZIONE_VIETATA)
                        End If

                        CellaML.Testo = Stringa

                        CellaML.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    End If
                End If

                ' Repair notes, shown normalised with the full text in the tooltip when the two
                ' differ.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE).SwMostraColonna Then
                    '* note riparazione 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE).NomeColonna)).Index, NumeroRiga)
                    CellaGriglia.Value = NormalizzaCampoFreeText(NoteRiparazione)

                    If CellaGriglia.Value <> NoteRiparazione Then
                        CellaGriglia.ToolTipText = NoteRiparazione
                    Else
                        CellaGriglia.ToolTipText = ""
                    End If
                End If

                ' Contract description, looked up by organisation and SIDContratto.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).SwMostraColonna Then
                    '* descrizione contratto 

                    CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, NumeroRiga)

                    Stringa = ""

                    If FunzioniTabelle.LeggiDescrizioneContratto250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDContratto) = True Then
                        CellaML.Style.ForeColor = Color.Black
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_CONTRATTO)
                    Else
                        CellaML.Style.ForeColor = Color.Red
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_CONTRATTO_VIETATO)
                    End If

                    CellaML.Testo = Stringa

                    CellaML.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If

                ' Priority description.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).SwMostraColonna Then
                    '* descrizione priorità 

                    CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).NomeColonna)).Index, NumeroRiga)

                    Stringa = ""

                    ' Priority is resolved within the contract, so SIDContratto is passed together
                    ' with SIDPriorità.
                    If FunzioniTabelle.LeggiDescrizionePriorità250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDContratto, SIDPriorità) = True Then
                        CellaML.Style.ForeColor = Color.Black
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_PRIORITA)
                    Else
                        CellaML.Style.ForeColor = Color.Red
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_PRIORITA_VIETATA)
                    End If

                    CellaML.Testo = Stringa

                    CellaML.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If

                ' Coverage description.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).SwMostraColonna Then
                    '* descrizione copertura 

                    CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).NomeColonna)).Index, NumeroRiga)

                    Stringa = ""

                    ' Coverage is resolved within the contract as well, through SIDContratto and
                    ' SIDCopertura.
                    If FunzioniTabelle.LeggiDescrizioneCopertura250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDContratto, SIDCopertura) = True Then
                        CellaML.Style.ForeColor = Color.Black
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_COPERTURA)
                    Else
                        CellaML.Style.ForeColor = Color.Red
                        CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_COPERTURA_VIETATA)
                    End If

                    CellaML.Testo = Stringa

                    CellaML.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End If

                ' Flag columns: the description is looked up only when the flag SID differs from
                ' ModuloInizio.GUID_SISTEMA. When it equals that value, the cell is left
                ' untouched.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).SwMostraColonna Then
                    '* flag1 

                    If SIDFlag1 <> ModuloInizio.GUID_SISTEMA Then
                        CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).NomeColonna)).Index, NumeroRiga)

                        Stringa = ""

                        ' All three flags share the same IMMAGINE_FLAG and IMMAGINE_FLAG_VIETATO
                        ' icons. Only the lookup function and the SID differ.
                        If FunzioniTabelle.LeggiDescrizioneFlag1(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDFlag1) = True Then
                            CellaML.Style.ForeColor = Color.Black
                            CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_FLAG)
                        Else
                            CellaML.Style.ForeColor = Color.Red
                            CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_FLAG_VIETATO)
                        End If

                        CellaML.Testo = Stringa

                        CellaML.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    End If
                End If

                ' Flag 1 notes are written whatever the flag SID, using the normalise-plus-tooltip
                ' rule.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.NOTE_FLAG1).SwMostraColonna Then
                    '* note flag1 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.NOTE_FLAG1).NomeColonna)).Index, NumeroRiga)
                    CellaGriglia.Value = NormalizzaCampoFreeText(NoteFlag1)

                    If CellaGriglia.Value <> NoteFlag1 Then
                        CellaGriglia.ToolTipText = NoteFlag1
                    Else
                        CellaGriglia.ToolTipText = ""
                    End If
                End If

                ' Flag 2 description, skipped when SIDFlag2 equals GUID_SISTEMA.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).SwMostraColonna Then
                    '* flag2 

                    If SIDFlag2 <> ModuloInizio.GUID_SISTEMA Then
                        CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).NomeColonna)).Index, NumeroRiga)

                        Stringa = ""

                        If FunzioniTabelle.LeggiDescrizioneFlag2(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDFlag2) = True Then
                            CellaML.Style.ForeColor = Color.Black
                            CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_FLAG)
                        Else
                            CellaML.Style.ForeColor = Color.Red
                            CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_FLAG_VIETATO)
                        End If

                        CellaML.Testo = Stringa

                        CellaML.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    End If
                End If

                ' Flag 2 notes, using the same normalise-plus-tooltip rule.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.NOTE_FLAG2).SwMostraColonna Then
                    '* note flag2 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.NOTE_FLAG2).NomeColonna)).Index, NumeroRiga)
                    CellaGriglia.Value = NormalizzaCampoFreeText(NoteFlag2)

                    If CellaGriglia.Value <> NoteFlag2 Then
                        CellaGriglia.ToolTipText = NoteFlag2
                    Else
                        CellaGriglia.ToolTipText = ""
                    End If
                End If

                ' Flag 3 description, skipped when SIDFlag3 equals GUID_SISTEMA.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).SwMostraColonna Then
                    '* flag3 

                    If SIDFlag3 <> ModuloInizio.GUID_SISTEMA Then
                        CellaML = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).NomeColonna)).Index, NumeroRiga)

                        Stringa = ""

                        If FunzioniTabelle.LeggiDescrizioneFlag3(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDFlag3) = True Then
                            CellaML.Style.ForeColor = Color.Black
                            CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_FLAG)
                        Else
                            CellaML.Style.ForeColor = Color.Red
                            CellaML.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_FLAG_VIETATO)
                        End If

                        CellaML.Testo = Stringa

                        CellaML.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    End If
                End If

                ' Flag 3 notes. This is the last column handled; the connection is then closed in
                ' the Finally block.
                If TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.NOTE_FLAG3).SwMostraColonna Then
                    '* note flag3 

                    CellaGriglia = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperteInterno(IndiceColonnaTabellaChiamate.NOTE_FLAG3).NomeColonna)).Index, NumeroRiga)
                    CellaGriglia.Value = NormalizzaCampoFreeText(NoteFlag3)

                    If CellaGriglia.Value <> NoteFlag3 Then
                        CellaGriglia.ToolTipText = NoteFlag3
                    Else
                        CellaGriglia.ToolTipText = ""
                    End If
                End If

            End With

            Finally

            '* rilascio gli oggetti aperti 

            ConnessioneAlDB.Close()
            End Try
        End If
    End Sub

End Class
