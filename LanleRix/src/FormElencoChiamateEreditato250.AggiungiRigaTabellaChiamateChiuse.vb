' Appends one grid row to GrigliaDatiVB for the record held in the instance fields
' (SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, the date fields, the logins and the SIDs),
' so the caller must load those fields before each call. The grid cells are filled in a fixed
' sequence of blocks, one per entry of TabellaChiamateChiuseInterno. A block runs only when its
' SwMostraColonna flag is set, and it finds its grid column by the entry's NomeColonna.
' Descriptions come from Leggi... lookups that take server, database and timeout; their Boolean
' result picks black text with a normal icon, or red text with a _VIETATO icon. Dates equal to
' DATA_DUMMY count as not set, and these decide the status text, the deadline shown and which
' optional lookups run at all.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls

Partial Public Class FormElencoChiamateEreditato250
    Inherits FormElencoChiamateEreditatoGenerico

    ''' <summary>
    ''' Builds the row in one pass: add the row, tag it, then fill each shown column in turn. The
    ''' instance fields are only read here, so calling it twice with the same fields adds two
    ''' identical rows. Hidden columns are never touched, so their cells keep whatever default the
    ''' column's cell template gives.
    ''' </summary>
    Public Sub AggiungiRigaTabellaChiamateChiuse()

        Dim CellaGriglia As DataGridViewCell
        ' Reused for every column whose cells are DataGridViewImageAndTextCell. Each CType into
        ' this type requires the column to hold that cell type; otherwise the cast throws.
        Dim CellaGrigliaTestoImmagine As DataGridViewImageAndTextCell

        ' Index returned by Rows.Add. Every later cell access and the final resize check use this
        ' row index.
        Dim RigaGriglia As Integer

        ' A fresh icon helper is created per row. It supplies the image lists and icon indices,
        ' and it also holds StringaHardwareCorrente, which
        ' GeneraStringaEstesaDescrizioneOggettoHardware fills for the hardware column.
        Dim New_Icone As New LanleRix.IconeHardware.Icone
        ' Shared text buffer passed to each description lookup and then copied into the cell's
        ' Testo. It is not cleared before the organization lookup, but it is set to "" before
        ' every later lookup. That way a lookup that leaves it unchanged cannot show the text of
        ' the previous column.
        Dim StringaNome As String

        ' When a form close has been requested, the method returns before adding anything, so the
        ' grid is not modified at all. Otherwise the new row is appended at the end and its index
        ' kept.
        If Not SwRichiestaChiusuraForm Then
            RigaGriglia = GrigliaDatiVB.Rows.Add()
        Else
            Exit Sub
        End If

        ' The row's Tag carries the key of the record (organization, year, number, with GUID_NULLO
        ' in the second slot). Code reading the row later can then identify it without depending
        ' on cells that may be hidden.
        GrigliaDatiVB.Rows(RigaGriglia).Tag = New PuntatoreOggettoTicket(SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata)

        ' Organization column. This is the only block that looks up its column by NomeColonna as
        ' stored; every other block upper-cases the name first.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna).Index, RigaGriglia), DataGridViewImageAndTextCell)
            ' On a successful lookup the text is black with the organization icon; otherwise it is
            ' red with the forbidden-organization icon. The name in StringaNome is written to the
            ' cell in both cases.
            If LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNome, SIDOrganizzazione) Then
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_ORGANIZZAZIONE)
            Else
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_ORGANIZZAZIONE_VIETATA)
            End If

            CellaGrigliaTestoImmagine.Testo = StringaNome
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).SwMostraColonna Then
            ' Columns are located by the upper-cased descriptor name. Any descriptor marked as
            ' shown therefore needs a grid column whose name matches that form.
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).NomeColonna)).Index, RigaGriglia)
            CellaGriglia.Value = AnnoRiferimento
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).NomeColonna)).Index, RigaGriglia)
            CellaGriglia.Value = NumeroChiamata
        End If

        ' Inserimento di <SIDTipoHardware, SIDHardware>
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE).SwMostraColonna Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            If Not (New_Icone.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)) Then
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
            Else
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
            End If
            ' Icon chosen in two steps: LeggiSIDTipoHardwareCorrente reads the hardware type of
            ' SIDHardware, then CodiceIconaDinamicaPerSIDTipoHardware maps that type to an index
            ' in ImageListIconeDinamiche_internal. This is a different image list from the
            ' ImageListDinamica used by all other columns.
            CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListIconeDinamiche_internal.Images(New_Icone.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, LeggiSIDTipoHardwareCorrente(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)))
            CellaGrigliaTestoImmagine.Testo = New_Icone.StringaHardwareCorrente
        End If

        ' Contact name, phone and e-mail are copied as they are, with no lookup and no styling.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO).NomeColonna)).Index, RigaGriglia)
            CellaGriglia.Value = NomeContatto
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO).NomeColonna)).Index, RigaGriglia)
            CellaGriglia.Value = TelefonoContatto
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO).NomeColonna)).Index, RigaGriglia)
            CellaGriglia.Value = EMailContatto
        End If

        ' An opening date equal to DATA_DUMMY is shown as an empty string instead of the
        ' placeholder date.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DATA_APERTURA).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DATA_APERTURA).NomeColonna)).Index, RigaGriglia)
            If DataApertura <> DATA_DUMMY Then
                CellaGriglia.Value = DataApertura
            Else
                CellaGriglia.Value = ""
            End If
        End If

        ' Login cells always get the login as text. The operator icon is added only when the login
        ' is not blank after Trim, so "   " shows no icon.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).SwMostraColonna Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            CellaGrigliaTestoImmagine.Testo = LoginOperatoreApertura
            If (Trim(LoginOperatoreApertura) <> "") Then
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_OPERATORE)
            End If
        End If

        ' Deadline column. A closed record shows its closure date in plain black. An open record
        ' that has been assigned shows DataFixLimite; one not yet assigned shows
        ' DataResponseLimite. Open deadlines are then styled against Date.Now and the
        ' AllarmeChiamate minutes window.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).NomeColonna)).Index, RigaGriglia)
            If DataChiusura = DATA_DUMMY Then
                ' Assigned records are measured against the fix limit. The response limit in the
                ' Else branch applies only while DataAssegnazione is still DATA_DUMMY.
                If DataAssegnazione <> DATA_DUMMY Then
                    CellaGriglia.Value = DataFixLimite
                    ' Example with AllarmeChiamate = 30 and now 10:00. A limit of 11:00 is at or
                    ' after 10:30, so it is regular black. A limit of 10:15 is still in the future
                    ' but inside the window, so it is bold red. A limit of 09:00 has passed and is
                    ' bold black.
                    If DataFixLimite >= Date.Now Then

                        ' DateAdd moves now forward by AllarmeChiamate minutes. Only deadlines at
                        ' least that far ahead count as comfortable. The styling is fixed when the
                        ' row is added and does not change as time passes.
                        If DataFixLimite >= DateAdd(DateInterval.Minute, ChiaviRegistro_public.AllarmeChiamate, Date.Now) Then
                            CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
                            CellaGriglia.Style.ForeColor = System.Drawing.Color.Black
                        Else
                            CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Bold)
                            CellaGriglia.Style.ForeColor = System.Drawing.Color.Red
                        End If

                    Else
                        CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Bold)
                        CellaGriglia.Style.ForeColor = System.Drawing.Color.Black
                    End If
                Else
                    ' The same three-way styling as the fix-limit branch, applied to the response
                    ' limit of a record with no assignment date.
                    CellaGriglia.Value = DataResponseLimite
                    If DataResponseLimite >= Date.Now Then

                        If DataResponseLimite >= DateAdd(DateInterval.Minute, ChiaviRegistro_public.AllarmeChiamate, Date.Now) Then
                            CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
                            CellaGriglia.Style.ForeColor = System.Drawing.Color.Black
                        Else
                            CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Bold)
                            CellaGriglia.Style.ForeColor = System.Drawing.Color.Red
                        End If

                    Else
                        CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Bold)
                        CellaGriglia.Style.ForeColor = System.Drawing.Color.Black
                    End If
                End If
            Else
                ' Once DataChiusura is set, the closure date replaces any limit and no urgency
                ' styling applies.
                CellaGriglia.Value = DataChiusura
                CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
                CellaGriglia.Style.ForeColor = System.Drawing.Color.Black
            End If
        End If

        ' Status text and style come from which dates are set, checked in this order: closed, then
        ' suspended, then assigned. For an open, suspended record, a SIDSospensione equal to
        ' GUID_SISTEMA wins over the assignment check. An assigned suspended record of that kind
        ' therefore shows the administrative suspension text.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).NomeColonna)).Index, RigaGriglia)
            If DataChiusura = DATA_DUMMY Then
                ' All open suspended states are shown in regular blue. They differ only in the
                ' resource text chosen.
                If DataSospensione <> DATA_DUMMY Then
                    If SIDSospensione = GUID_SISTEMA Then
                        CellaGriglia.Value = My.Resources.Sospensione_amministrativa
                        CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
                        CellaGriglia.Style.ForeColor = System.Drawing.Color.Blue
                    ElseIf DataAssegnazione <> DATA_DUMMY Then
                        CellaGriglia.Value = My.Resources.Assegnata_sospesa
                        CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
                        CellaGriglia.Style.ForeColor = System.Drawing.Color.Blue
                    Else
                        CellaGriglia.Value = My.Resources.Sospesa
                        CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
                        CellaGriglia.Style.ForeColor = System.Drawing.Color.Blue
                    End If
                Else
                    ' Open and not suspended: assigned records show in regular red. Records that
                    ' are neither assigned nor suspended show in bold red, the strongest marking
                    ' in this column.
                    If DataAssegnazione <> DATA_DUMMY Then
                        CellaGriglia.Value = My.Resources.Assegnata
                        CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
                        CellaGriglia.Style.ForeColor = System.Drawing.Color.Red
                    Else
                        CellaGriglia.Value = My.Resources.Aperta
                        CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Bold)
                        CellaGriglia.Style.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            Else
                ' Closed records are always regular black. They show the suspended-closed text
                ' only when a suspension date was also recorded.
                If DataSospensione <> DATA_DUMMY Then
                    CellaGriglia.Value = My.Resources.Sospesa_chiusa
                    CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
                    CellaGriglia.Style.ForeColor = System.Drawing.Color.Black
                Else
                    CellaGriglia.Value = My.Resources.Chiusa
                    CellaGriglia.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
                    CellaGriglia.Style.ForeColor = System.Drawing.Color.Black
                End If
            End If
        End If

        ' Support group description, looked up by organization and SIDGruppoSupporto. It uses the
        ' same black/red and normal/forbidden icon scheme as the organization column, and the font
        ' is forced to regular.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            StringaNome = ""
            If LeggiDescrizioneGruppoSupporto250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNome, SIDOrganizzazione, SIDGruppoSupporto) Then
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_GRUPPOSUPPORTO)
            Else
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
            End If

            CellaGrigliaTestoImmagine.Testo = StringaNome
            CellaGrigliaTestoImmagine.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO).SwMostraColonna Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_GUASTO).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            StringaNome = ""
            ' Fault description by SIDGuasto. A failed lookup still writes whatever StringaNome
            ' holds, which is "" unless the lookup set it.
            If LeggiDescrizioneGuasto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNome, SIDOrganizzazione, SIDGuasto) Then
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_GUASTO)
            Else
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_GUASTO_VIETATO)
            End If

            CellaGrigliaTestoImmagine.Testo = StringaNome
            CellaGrigliaTestoImmagine.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_GUASTO).NomeColonna)).Index, RigaGriglia)
            ' The cell shows the normalised free text. When normalisation changed the text, the
            ' full original becomes the tooltip. When nothing changed, the tooltip is cleared so
            ' the row does not inherit one.
            CellaGriglia.Value = NormalizzaCampoFreeText(NoteGuasto)
            If CellaGriglia.Value <> NoteGuasto Then
                CellaGriglia.ToolTipText = NoteGuasto
            Else
                CellaGriglia.ToolTipText = ""
            End If
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).NomeColonna)).Index, RigaGriglia)
            ' An assignment date equal to DATA_DUMMY is shown as an empty string, like the opening
            ' date.
            If DataAssegnazione <> DATA_DUMMY Then
                CellaGriglia.Value = DataAssegnazione
            Else
                CellaGriglia.Value = ""
            End If
        End If

        ' The assigning operator's login, using the same text-always, icon-only-if-not-blank rule
        ' as the other login columns.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).SwMostraColonna Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            CellaGrigliaTestoImmagine.Testo = LoginOperatoreAssegnazione
            If (Trim(LoginOperatoreAssegnazione) <> "") Then
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_OPERATORE)
            End If
        End If

        ' The assigned operator's login follows the same rule. A blank login leaves the cell's
        ' image as its default.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).SwMostraColonna Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            CellaGrigliaTestoImmagine.Testo = LoginOperatoreAssegnato
            If (Trim(LoginOperatoreAssegnato) <> "") Then
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_OPERATORE)
            End If
        End If

        ' Runs only when the record has an assignment date; otherwise the cell is left untouched.
        ' This lookup is keyed by organization, year and number instead of a SID.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).SwMostraColonna AndAlso DataAssegnazione <> DATA_DUMMY Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            StringaNome = ""
            If LeggiDescrizioneOperatoreAssegnato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNome, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata) Then
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_OPERATORE)
            Else
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_OPERATORE_VIETATO)
            End If

            CellaGrigliaTestoImmagine.Testo = StringaNome
            CellaGrigliaTestoImmagine.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).NomeColonna)).Index, RigaGriglia)
            ' Unlike the opening and assignment dates, an unset suspension date leaves the cell
            ' untouched instead of writing an empty string.
            If DataSospensione <> DATA_DUMMY Then
                CellaGriglia.Value = DataSospensione
            End If
        End If

        ' Suspending operator's login, with the icon shown only for a non-blank value.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).SwMostraColonna Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            CellaGrigliaTestoImmagine.Testo = LoginOperatoreSospensione
            If (Trim(LoginOperatoreSospensione) <> "") Then
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_OPERATORE)
            End If
        End If

        ' The suspension description is read only for suspended records. Records never suspended
        ' get no lookup, no text and no icon in this column.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).SwMostraColonna AndAlso DataSospensione <> DATA_DUMMY Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            StringaNome = ""
            If LeggiDescrizioneSospensione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNome, SIDOrganizzazione, SIDSospensione) Then
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_SOSPENSIONE)
            Else
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_SOSPENSIONE_VIETATA)
            End If

            CellaGrigliaTestoImmagine.Testo = StringaNome
            CellaGrigliaTestoImmagine.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
        End If

        ' Suspension notes: normalised text in the cell, and the original in the tooltip only when
        ' normalisation changed it.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_SOSPENSIONE).NomeColonna)).Index, RigaGriglia)
            CellaGriglia.Value = NormalizzaCampoFreeText(NoteSospensione)
            If CellaGriglia.Value <> NoteSospensione Then
                CellaGriglia.ToolTipText = NoteSospensione
            Else
                CellaGriglia.ToolTipText = ""
            End If
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).NomeColonna)).Index, RigaGriglia)
            ' As with the suspension date, an unset closure date leaves the cell untouched.
            If DataChiusura <> DATA_DUMMY Then
                CellaGriglia.Value = DataChiusura
            End If
        End If

        ' Closing operator's login, with the icon shown only for a non-blank value.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).SwMostraColonna Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            CellaGrigliaTestoImmagine.Testo = LoginOperatoreChiusura
            If (Trim(LoginOperatoreChiusura) <> "") Then
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_OPERATORE)
            End If
        End If

        ' The repair description is looked up only for closed records, keyed by SIDRiparazione.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE).SwMostraColonna AndAlso DataChiusura <> DATA_DUMMY Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_RIPARAZIONE).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            StringaNome = ""
            If LeggiDescrizioneRiparazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNome, SIDOrganizzazione, SIDRiparazione) Then
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_RIPARAZIONE)
            Else
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_RIPARAZIONE_VIETATA)
            End If

            CellaGrigliaTestoImmagine.Testo = StringaNome
            CellaGrigliaTestoImmagine.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
        End If


        ' Repair notes, using the same normalise-and-tooltip rule as the other free-text columns.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DEPRECATO_NOTE_RIPARAZIONE).NomeColonna)).Index, RigaGriglia)
            CellaGriglia.Value = NormalizzaCampoFreeText(NoteRiparazione)
            If CellaGriglia.Value <> NoteRiparazione Then
                CellaGriglia.ToolTipText = NoteRiparazione
            Else
                CellaGriglia.ToolTipText = ""
            End If
        End If

        ' Contract description by SIDContratto. Success gives black with the contract icon;
        ' failure gives red with the forbidden-contract icon.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).SwMostraColonna Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            StringaNome = ""
            If LeggiDescrizioneContratto250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNome, SIDOrganizzazione, SIDContratto) Then
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_CONTRATTO)
            Else
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_CONTRATTO_VIETATO)
            End If

            CellaGrigliaTestoImmagine.Testo = StringaNome
            CellaGrigliaTestoImmagine.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).SwMostraColonna Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            StringaNome = ""
            ' Priority is looked up by contract as well as by priority SID. The same SIDPriorità
            ' can therefore give a different description, or fail, under a different SIDContratto.
            If LeggiDescrizionePriorità250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNome, SIDOrganizzazione, SIDContratto, SIDPriorità) Then
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_PRIORITA)
            Else
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_PRIORITA_VIETATA)
            End If

            CellaGrigliaTestoImmagine.Testo = StringaNome
            CellaGrigliaTestoImmagine.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).SwMostraColonna Then
            CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
            StringaNome = ""
            ' Coverage is also looked up within SIDContratto, like priority.
            If LeggiDescrizioneCopertura250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNome, SIDOrganizzazione, SIDContratto, SIDCopertura) Then
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_COPERTURA)
            Else
                CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
                CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_COPERTURA_VIETATA)
            End If

            CellaGrigliaTestoImmagine.Testo = StringaNome
            CellaGrigliaTestoImmagine.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).SwMostraColonna Then
            ' A flag whose SID equals GUID_SISTEMA is not looked up and its cell is left
            ' untouched. Any other SID is resolved, with the shared flag icon or its forbidden
            ' variant.
            If SIDFlag1 <> GUID_SISTEMA Then
                CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
                StringaNome = ""
                If LeggiDescrizioneFlag1(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNome, SIDOrganizzazione, SIDFlag1) Then
                    CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
                    CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_FLAG)
                Else
                    CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
                    CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_FLAG_VIETATO)
                End If

                CellaGrigliaTestoImmagine.Testo = StringaNome
                CellaGrigliaTestoImmagine.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
            End If
        End If

        ' Flag 1 notes are filled whenever the column is shown, even when the flag itself was
        ' skipped because its SID is GUID_SISTEMA.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.NOTE_FLAG1).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.NOTE_FLAG1).NomeColonna)).Index, RigaGriglia)
            CellaGriglia.Value = NormalizzaCampoFreeText(NoteFlag1)
            If CellaGriglia.Value <> NoteFlag1 Then
                CellaGriglia.ToolTipText = NoteFlag1
            Else
                CellaGriglia.ToolTipText = ""
            End If
        End If

        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).SwMostraColonna Then
            ' Flag 2 follows the same GUID_SISTEMA skip rule and uses the same icon pair as flag
            ' 1.
            If SIDFlag2 <> GUID_SISTEMA Then
                CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
                StringaNome = ""
                If LeggiDescrizioneFlag2(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNome, SIDOrganizzazione, SIDFlag2) Then
                    CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
                    CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_FLAG)
                Else
                    CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
                    CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_FLAG_VIETATO)
                End If

                CellaGrigliaTestoImmagine.Testo = StringaNome
                CellaGrigliaTestoImmagine.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
            End If
        End If

        ' Flag 2 notes, normalised with the original in the tooltip when normalisation changed it.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.NOTE_FLAG2).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.NOTE_FLAG2).NomeColonna)).Index, RigaGriglia)
            CellaGriglia.Value = NormalizzaCampoFreeText(NoteFlag2)
            If CellaGriglia.Value <> NoteFlag2 Then
                CellaGriglia.ToolTipText = NoteFlag2
            Else
                CellaGriglia.ToolTipText = ""
            End If
        End If


        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).SwMostraColonna Then
            ' Flag 3 follows the same GUID_SISTEMA skip rule and the same icon pair as flags 1 and
            ' 2.
            If SIDFlag3 <> GUID_SISTEMA Then
                CellaGrigliaTestoImmagine = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).NomeColonna)).Index, RigaGriglia), DataGridViewImageAndTextCell)
                StringaNome = ""
                If LeggiDescrizioneFlag3(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNome, SIDOrganizzazione, SIDFlag3) Then
                    CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Black
                    CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_FLAG)
                Else
                    CellaGrigliaTestoImmagine.Style.ForeColor = System.Drawing.Color.Red
                    CellaGrigliaTestoImmagine.Immagine = New_Icone.ImageListDinamica.Images(New_Icone.IMMAGINE_FLAG_VIETATO)
                End If

                CellaGrigliaTestoImmagine.Testo = StringaNome
                CellaGrigliaTestoImmagine.Style.Font = FontCella(System.Drawing.FontStyle.Regular)
            End If
        End If

        ' Flag 3 notes, normalised with the original in the tooltip when normalisation changed it.
        If TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.NOTE_FLAG3).SwMostraColonna Then
            CellaGriglia = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuseInterno(IndiceColonnaTabellaChiamate.NOTE_FLAG3).NomeColonna)).Index, RigaGriglia)
            CellaGriglia.Value = NormalizzaCampoFreeText(NoteFlag3)
            If CellaGriglia.Value <> NoteFlag3 Then
                CellaGriglia.ToolTipText = NoteFlag3
            Else
                CellaGriglia.ToolTipText = ""
            End If
        End If

        ' Column widths are recalculated only when the new row falls within the visible range.
        ' Example: with first displayed row 40 and 20 fully displayed rows, rows up to index 60
        ' trigger AutoResizeColumns, while a row added at index 75 does not. This keeps bulk loads
        ' below the visible area from resizing on every row.
        If RigaGriglia <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If
    End Sub

End Class
