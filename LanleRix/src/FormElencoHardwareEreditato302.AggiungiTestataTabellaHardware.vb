' Rebuilds the hardware list grid GrigliaDatiVB from the slot layout held in
' TabellaHardwareInterno, overriding the column build of the generic inherited-hardware list form.
' The steps run in a fixed order. Most column fields first get fresh instances, and then the
' grid's columns are cleared. The slots are then walked upwards: each filled slot picks its field
' by IndiceColonna, copies caption, Name and visibility from the slot, sets type, format,
' alignment and font by kind of data, and appends the column. Grid position therefore follows slot
' order, hidden columns still take a place, and under the SMALLBUSINESS configuration five columns
' are forced hidden whatever their slot says.
Imports LanleRix.StoredProcedures


Partial Public Class FormElencoHardwareEreditato302
    Inherits FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Rebuilds every column of GrigliaDatiVB from TabellaHardwareInterno. Columns appear in slot
    ''' order, from PRIMA_COLONNA to ULTIMA_COLONNA. Each column takes its header, Name and
    ''' visibility from its slot, and its value type, format, alignment and font from the Case that
    ''' matches its IndiceColonna. The fields in the creation block get new instances on every call,
    ''' so properties from a previous build do not carry over. The three columns handled near the
    ''' end of the Select are the exception and are reused.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaHardware()

        'Aggiunghe le colonne prefissate
        ColonnaDescrizioneOrganizzazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ' Every field assigned in this block is replaced before Columns.Clear runs. The grid still
        ' holds the previous call's instances when Clear detaches them, and the new instances are
        ' the ones the loop adds. A field whose IndiceColonna appears in no filled slot ends the
        ' call holding a fresh column with default settings that was never added. Its DataGridView
        ' property is Nothing, its header and Name are empty and its Tag is Nothing.
        ColonnaDescrizioneArea = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneSito = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneBuilding = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizionePiano = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneRoom = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizionePostazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneHardwareEstesa = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneTipoHardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneProduttoreHardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneModelloHardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneCentroCosto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneCentroSubCosto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneCentroSubSubCosto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneContratto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizionePriorità = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneCopertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneFornitore = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneGruppoSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ' From here on the columns are plain DataGridViewTextBoxColumn instances. Only the three
        ' Flag description columns further down use the image-and-text type again.
        ColonnaNumeroBolla = New DataGridViewTextBoxColumn
        ' The column type of each field is fixed only in this block. The Select below sets
        ' properties but never replaces an instance, so moving a field between the text-box type
        ' and the image-and-text type means changing its line here.
        ColonnaDataBolla = New DataGridViewTextBoxColumn
        ColonnaDataDecorrenzaGaranzia = New DataGridViewTextBoxColumn
        ColonnaDurataGaranziaMesi = New DataGridViewTextBoxColumn
        ColonnaDataScadenzaGaranzia = New DataGridViewTextBoxColumn
        ColonnaDescrizioneHardware = New DataGridViewTextBoxColumn
        ColonnaDataUltimoAggiornamentoAutomatico = New DataGridViewTextBoxColumn
        ColonnaAttivaAggiornamentoAutomatico = New DataGridViewTextBoxColumn
        ColonnaAttivaAssistenzaHardware = New DataGridViewTextBoxColumn
        ColonnaNomeNetBIOS = New DataGridViewTextBoxColumn
        ColonnaDataUltimaLogin = New DataGridViewTextBoxColumn
        ColonnaLoginUtente = New DataGridViewTextBoxColumn
        ColonnaNomeUtente = New DataGridViewTextBoxColumn
        ColonnaDominioWorkgroup = New DataGridViewTextBoxColumn
        ColonnaNomeSistemaOperativo = New DataGridViewTextBoxColumn
        ColonnaVersioneSistemaOperativo = New DataGridViewTextBoxColumn
        ColonnaServicePackSistemaOperativo = New DataGridViewTextBoxColumn
        ColonnaLinguaSistemaOperativo = New DataGridViewTextBoxColumn
        ColonnaRAM = New DataGridViewTextBoxColumn
        ColonnaTipoCPU = New DataGridViewTextBoxColumn
        ColonnaNumeroCPU = New DataGridViewTextBoxColumn
        ColonnaVelocitàCPU = New DataGridViewTextBoxColumn
        ColonnaIndirizzoMAC = New DataGridViewTextBoxColumn
        ColonnaIndirizzoIPv4 = New DataGridViewTextBoxColumn
        ColonnaMatricola = New DataGridViewTextBoxColumn
        ColonnaSerialNumber = New DataGridViewTextBoxColumn
        ColonnaVersioneBIOS = New DataGridViewTextBoxColumn
        ColonnaDataBIOS = New DataGridViewTextBoxColumn
        ColonnaPasswordBIOS = New DataGridViewTextBoxColumn
        ColonnaLoginOperatoreModifica = New DataGridViewTextBoxColumn
        ColonnaDataModifica = New DataGridViewTextBoxColumn
        ColonnaNote = New DataGridViewTextBoxColumn
        ColonnaIndirizzoIPv6 = New DataGridViewTextBoxColumn
        ColonnaMatricolaRilevata = New DataGridViewTextBoxColumn
        ColonnaSerialNumberRilevato = New DataGridViewTextBoxColumn
        ColonnaUUID = New DataGridViewTextBoxColumn
        ColonnaUUIDRilevato = New DataGridViewTextBoxColumn
        ColonnaLoginOperatoreCreazione = New DataGridViewTextBoxColumn
        ColonnaDataCreazione = New DataGridViewTextBoxColumn
        ColonnaPartNumber = New DataGridViewTextBoxColumn
        ColonnaDescrizioneProduttoreRilevata = New DataGridViewTextBoxColumn
        ColonnaDescrizioneModelloRilevata = New DataGridViewTextBoxColumn
        ColonnaIMEI = New DataGridViewTextBoxColumn
        ColonnaPUK = New DataGridViewTextBoxColumn
        ColonnaMSISDN = New DataGridViewTextBoxColumn
        ' Flag description columns use the image-and-text type like the other description columns.
        ' Their note columns, created in between, are plain text boxes.
        ColonnaDescrizioneFlag1Hardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ' Creation order in this block has no effect on where a column appears; only the slot a
        ' column occupies in TabellaHardwareInterno decides its position.
        ColonnaNoteFlag1Hardware = New DataGridViewTextBoxColumn
        ColonnaDescrizioneFlag2Hardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaNoteFlag2Hardware = New DataGridViewTextBoxColumn
        ColonnaDescrizioneFlag3Hardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaNoteFlag3Hardware = New DataGridViewTextBoxColumn
        ' A field that has a Case in the Select but no line in this block keeps its instance from
        ' call to call. That is what happens to ColonnaEreditaProprietarioDaPostazione,
        ' ColonnaEreditaCentriCostoDaProprietario and ColonnaDescrizionePostazioneProprietario. A
        ' new column kind therefore needs both a line here and a Case below to get the same
        ' fresh-instance behaviour as the rest.
        ColonnaNumeroCore = New DataGridViewTextBoxColumn
        ' Right after this block the grid is emptied and refilled. If ULTIMA_COLONNA is below
        ' PRIMA_COLONNA the loop body never runs, so the grid is left with no columns at all; the
        ' result is the same when every slot in the range is empty.
        ColonnaNumeroVCPU = New DataGridViewTextBoxColumn


        ' Clear has to run before the loop. The columns below are only ever appended, so any
        ' columns left from an earlier build would stay in front of the new ones. The instances
        ' reused across calls would also still belong to the grid and fail at Add.
        GrigliaDatiVB.Columns.Clear()

        ' Both bounds are inclusive. The loop walks slot numbers, not IndiceColonna values, so
        ' reordering the configuration reorders the grid without any change here.
        For NumeroColonna As Integer = TabellaHardwareInterno.PRIMA_COLONNA To TabellaHardwareInterno.ULTIMA_COLONNA

            ' An empty slot produces no column, and later columns close up behind it. Once a slot
            ' is empty, grid index and slot number no longer match. For example, with
            ' PRIMA_COLONNA at 0 and slot 1 empty, the column from slot 2 lands at grid index 1.
            If Not TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna) Is Nothing Then


                ' Each column field gets a new instance only once per call. If two slots carry the
                ' same IndiceColonna, the second pass rewrites header, Name, visibility and style
                ' on the instance already in the grid, and then its Add fails. The result is a
                ' single column at the first slot's position, showing the second slot's header and
                ' visibility. An IndiceColonna that matches no Case below adds nothing and leaves
                ' no empty column behind.
                Select Case TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna

                    ' The organization column is the only one built with a bold font. Apart from
                    ' that it is a left-aligned string column like the other descriptions.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE


                        ' Tag holds the IndiceColonna enum value, which is fixed for each field.
                        ' Position, header and Name all come from configuration and can change
                        ' between builds. Every Case sets Tag the same way.
                        ColonnaDescrizioneOrganizzazione.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' ValueType declares the type the cells of this column hold; with String
                        ' values the displayed text is the value itself, with no numeric or date
                        ' conversion in between.
                        ColonnaDescrizioneOrganizzazione.ValueType = GetType(String)
                        ' Only the organization column is bold. Or-ing with the grid font's
                        ' current style keeps the flags already on it. For example, an italic grid
                        ' font (Italic = 2) Or Bold (1) gives 3, bold italic. A new Font object is
                        ' built for this column on every call.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ' An empty Format means no format string, so the value is shown through
                        ' its default text conversion.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                        ' Alignment and font sit in the column's DefaultCellStyle, so a style set
                        ' on a single cell or on a row's DefaultCellStyle still overrides them for
                        ' that cell or row.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' The header text comes from configuration, not from the field. Two slots
                        ' can therefore show different captions for the same kind of data.
                        ColonnaDescrizioneOrganizzazione.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ' UCase stores the Name in upper case whatever case NomeColonna uses; for
                        ' example "DescrizioneOrganizzazione" becomes "DESCRIZIONEORGANIZZAZIONE".
                        ' Any exact-case comparison against Name has to use the upper-case form.
                        ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ' A column with Visible set to False is still added. It keeps its position
                        ' and stays reachable by Name and Tag; it is only not drawn. When the user
                        ' shows it again, it appears in its configured slot.
                        ColonnaDescrizioneOrganizzazione.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ' NotSet hands sizing to the grid's AutoSizeColumnsMode, so the grid-level
                        ' setting controls sizing for every column built here.
                        ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic lets a header click sort the grid on this column and draws the
                        ' sort glyph. Every column here uses the same mode, including hidden ones.
                        ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            ' Columns.Add is the step that sets this column's position. Each
                            ' successful Add appends to the end, so the grid's left-to-right order
                            ' matches the slot order from PRIMA_COLONNA upwards, not the enum
                            ' order of IndiceColonna. If Add throws, this column is left out,
                            ' nothing is reported, and the loop goes on to the next slot. A column
                            ' instance can belong to only one DataGridView, so adding an instance
                            ' that is already in this grid raises an exception and ends up in this
                            ' Catch.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)

                        Catch ex As Exception

                        End Try


                    ' Area description: an image-and-text string column, left-aligned, with no
                    ' format.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA

                        ' Tag is typed Object, so reading it back yields the enum value boxed in
                        ' an Object rather than a variable of type IndiceColonnaTabellaHardware.
                        ColonnaDescrizioneArea.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneArea.ValueType = GetType(String)
                        ' FontStyle.Regular is 0, so Style Or Regular is just the grid's own
                        ' style. This line makes a copy of the grid font rather than forcing plain
                        ' text, so a bold or italic grid font stays bold or italic here. Every
                        ' non-organization column below uses the same expression.
                        ColonnaDescrizioneArea.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The assignments run in the same order in every Case: Tag, ValueType,
                        ' font, format, alignment, header, Name, visibility, sizing, sorting, then
                        ' Add. Between Cases only ValueType, Format, Alignment, the font style
                        ' and, for five columns, the visibility rule differ.
                        ColonnaDescrizioneArea.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneArea.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneArea.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneArea.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneArea.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneArea.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneArea.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea)

                        Catch ex As Exception

                        End Try


                    ' Site description, set up the same way as area.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_SITO


                        ColonnaDescrizioneSito.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneSito.ValueType = GetType(String)
                        ' Setting a Font explicitly on the column style stops these cells from
                        ' inheriting later changes to GrigliaDatiVB.Font. A font change on the
                        ' grid reaches them only when this method runs again and copies the new
                        ' font.
                        ColonnaDescrizioneSito.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneSito.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSito.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' An empty IntestazioneColonna leaves the header blank; the column is
                        ' still added and can still be sorted by clicking that blank header.
                        ColonnaDescrizioneSito.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneSito.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneSito.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneSito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSito.SortMode = DataGridViewColumnSortMode.Automatic


                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito)

                        Catch ex As Exception

                        End Try


                    ' Building description, same as area and site.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING

                        ColonnaDescrizioneBuilding.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneBuilding.ValueType = GetType(String)
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneBuilding.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneBuilding.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ' SwMostraColonna is copied once, at build time. The column does not
                        ' follow later changes to the slot until the next rebuild.
                        ColonnaDescrizioneBuilding.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneBuilding.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneBuilding.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding)

                        Catch ex As Exception

                        End Try


                    ' Floor description, same as the other location descriptions.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO

                        ColonnaDescrizionePiano.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizionePiano.ValueType = GetType(String)
                        ColonnaDescrizionePiano.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePiano.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePiano.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePiano.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizionePiano.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizionePiano.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizionePiano.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePiano.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano)

                        Catch ex As Exception

                        End Try


                    ' Room description, same as the other location descriptions.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM

                        ColonnaDescrizioneRoom.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneRoom.ValueType = GetType(String)
                        ColonnaDescrizioneRoom.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneRoom.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneRoom.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRoom.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneRoom.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneRoom.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneRoom.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRoom.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom)

                        Catch ex As Exception

                        End Try


                    ' Workstation description. It is a different field from
                    ' DESCRIZIONE_POSTAZIONE_PROPRIETARIO further down, which is handled by a
                    ' reused instance.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE

                        ColonnaDescrizionePostazione.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizionePostazione.ValueType = GetType(String)
                        ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazione.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ' UCase is applied to Name only. HeaderText keeps the case given by
                        ' IntestazioneColonna, so the caption shown and the Name can differ in
                        ' case.
                        ColonnaDescrizionePostazione.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizionePostazione.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione)

                        Catch ex As Exception

                        End Try


                    ' The extended hardware description is an image-and-text column. The plain
                    ' DESCRIZIONE_HARDWARE further down is a text box column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA

                        ColonnaDescrizioneHardwareEstesa.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneHardwareEstesa.ValueType = GetType(String)
                        ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneHardwareEstesa.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneHardwareEstesa.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneHardwareEstesa.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneHardwareEstesa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneHardwareEstesa.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardwareEstesa)

                        Catch ex As Exception

                        End Try


                    ' Hardware type description, image-and-text, left-aligned.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE

                        ColonnaDescrizioneTipoHardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' For image-and-text columns this method sets only the text-side
                        ' properties; no image is assigned anywhere in it.
                        ColonnaDescrizioneTipoHardware.ValueType = GetType(String)
                        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoHardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneTipoHardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneTipoHardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneTipoHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoHardware.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoHardware)

                        Catch ex As Exception

                        End Try


                    ' Manufacturer description, image-and-text. The detected manufacturer further
                    ' down is a separate plain text column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE

                        ColonnaDescrizioneProduttoreHardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneProduttoreHardware.ValueType = GetType(String)
                        ColonnaDescrizioneProduttoreHardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneProduttoreHardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneProduttoreHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneProduttoreHardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneProduttoreHardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneProduttoreHardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneProduttoreHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneProduttoreHardware.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreHardware)

                        Catch ex As Exception

                        End Try


                    ' Model description, image-and-text. The detected model further down is
                    ' separate.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE

                        ColonnaDescrizioneModelloHardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneModelloHardware.ValueType = GetType(String)
                        ColonnaDescrizioneModelloHardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneModelloHardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneModelloHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneModelloHardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneModelloHardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneModelloHardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneModelloHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneModelloHardware.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloHardware)

                        Catch ex As Exception

                        End Try


                    ' First of three cost-centre levels, each with its own field and Case.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO

                        ' The three cost-centre levels share identical settings, so their relative
                        ' order in the grid comes only from their slots; nothing here keeps the
                        ' levels next to each other.
                        ColonnaDescrizioneCentroCosto.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneCentroCosto.ValueType = GetType(String)
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroCosto.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneCentroCosto.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneCentroCosto.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneCentroCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroCosto.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto)

                        Catch ex As Exception

                        End Try


                    ' Second cost-centre level, configured the same as the first.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO

                        ColonnaDescrizioneCentroSubCosto.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneCentroSubCosto.ValueType = GetType(String)
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroSubCosto.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneCentroSubCosto.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneCentroSubCosto.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneCentroSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroSubCosto.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto)

                        Catch ex As Exception

                        End Try


                    ' Third cost-centre level, configured the same as the first two.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO

                        ColonnaDescrizioneCentroSubSubCosto.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneCentroSubSubCosto.ValueType = GetType(String)
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroSubSubCosto.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneCentroSubSubCosto.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneCentroSubSubCosto.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneCentroSubSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroSubSubCosto.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto)

                        Catch ex As Exception

                        End Try


                    ' Contract description. Its visibility also depends on the configuration check
                    ' below.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO

                        ColonnaDescrizioneContratto.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneContratto.ValueType = GetType(String)
                        ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneContratto.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneContratto.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ' Under ConfigurazioneLanleRix.SMALLBUSINESS this column is hidden no matter what
                        ' SwMostraColonna says. Every other configuration follows the user's
                        ' setting. The column is still added, so it keeps its slot, its Name and
                        ' its Tag, and a lookup by either still finds it. The same rule covers
                        ' priority, coverage, support group and assistance. The supplier column is
                        ' not in that set.
                        If ConfigurazioneLanleRix_internal <> (LanleRix.StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS) Then
                            ColonnaDescrizioneContratto.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        Else
                            ' Traced cases: under SMALLBUSINESS with SwMostraColonna True the
                            ' column ends hidden. Under any other configuration with
                            ' SwMostraColonna False it is also hidden. Only a configuration other
                            ' than SMALLBUSINESS combined with SwMostraColonna True shows it.
                            ColonnaDescrizioneContratto.Visible = False
                        End If

                        ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)

                        Catch ex As Exception

                        End Try


                    ' Priority description. Its visibility also depends on the configuration check
                    ' below.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA

                        ColonnaDescrizionePriorità.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizionePriorità.ValueType = GetType(String)
                        ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePriorità.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizionePriorità.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ' Same configuration rule as the contract column: forced hidden under
                        ' ConfigurazioneLanleRix.SMALLBUSINESS, user-controlled everywhere else. It is added
                        ' in both cases, so positions of later columns do not depend on the
                        ' configuration.
                        If ConfigurazioneLanleRix_internal <> (LanleRix.StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS) Then
                            ColonnaDescrizionePriorità.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        Else
                            ColonnaDescrizionePriorità.Visible = False
                        End If
                        ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)

                        Catch ex As Exception

                        End Try


                    ' Coverage description. Its visibility also depends on the configuration check
                    ' below.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA

                        ColonnaDescrizioneCopertura.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneCopertura.ValueType = GetType(String)
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCopertura.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneCopertura.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ' Coverage follows the same rule: hidden under ConfigurazioneLanleRix.SMALLBUSINESS,
                        ' otherwise taken from SwMostraColonna. Because it is still added, hiding
                        ' it does not shift the columns after it.
                        If ConfigurazioneLanleRix_internal <> (LanleRix.StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS) Then
                            ColonnaDescrizioneCopertura.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        Else
                            ColonnaDescrizioneCopertura.Visible = False
                        End If
                        ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)

                        Catch ex As Exception

                        End Try


                    ' Supplier description always follows SwMostraColonna; it has no configuration
                    ' check.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO

                        ColonnaDescrizioneFornitore.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneFornitore.ValueType = GetType(String)
                        ColonnaDescrizioneFornitore.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFornitore.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFornitore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFornitore.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneFornitore.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneFornitore.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneFornitore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFornitore.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitore)

                        Catch ex As Exception

                        End Try


                    ' Support group description. Its visibility also depends on the configuration
                    ' check below.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO

                        ColonnaDescrizioneGruppoSupporto.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneGruppoSupporto.ValueType = GetType(String)
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneGruppoSupporto.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ' Support group is forced hidden under ConfigurazioneLanleRix.SMALLBUSINESS.
                        ' DESCRIZIONE_FORNITORE_ACQUISTO just above has no such check and follows
                        ' SwMostraColonna in every configuration.
                        If ConfigurazioneLanleRix_internal <> (LanleRix.StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS) Then
                            ColonnaDescrizioneGruppoSupporto.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        Else
                            ColonnaDescrizioneGruppoSupporto.Visible = False
                        End If
                        ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)

                        Catch ex As Exception

                        End Try


                    ' The delivery-note number is held as a String, so it sorts as text: "10"
                    ' comes before "9".
                    Case IndiceColonnaTabellaHardware.NUMERO_BOLLA

                        ColonnaNumeroBolla.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaNumeroBolla.ValueType = GetType(String)
                        ColonnaNumeroBolla.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNumeroBolla.DefaultCellStyle.Format = ""
                        ColonnaNumeroBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNumeroBolla.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaNumeroBolla.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaNumeroBolla.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaNumeroBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroBolla.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaNumeroBolla)

                        Catch ex As Exception

                        End Try


                    ' Delivery-note date, Date type.
                    Case IndiceColonnaTabellaHardware.DATA_BOLLA

                        ColonnaDataBolla.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' A Date value type with ChiaviRegistro_public.FormatoDataOraBreve as its
                        ' format. Every date column in this method uses that same property, so
                        ' changing it changes all of them together. Dates are right-aligned, while
                        ' text is left-aligned.
                        ColonnaDataBolla.ValueType = GetType(Date)
                        ColonnaDataBolla.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The format string is read from ChiaviRegistro_public at build time, so a
                        ' change to FormatoDataOraBreve reaches the columns already in the grid
                        ' only on the next rebuild.
                        ColonnaDataBolla.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataBolla.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDataBolla.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDataBolla.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDataBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataBolla.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataBolla)

                        Catch ex As Exception

                        End Try


                    ' Warranty start date, Date type.
                    Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA

                        ColonnaDataDecorrenzaGaranzia.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' The warranty start date uses the shared short date-time format and right
                        ' alignment, like the delivery-note date.
                        ColonnaDataDecorrenzaGaranzia.ValueType = GetType(Date)
                        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataDecorrenzaGaranzia.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDataDecorrenzaGaranzia.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDataDecorrenzaGaranzia.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDataDecorrenzaGaranzia.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataDecorrenzaGaranzia.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataDecorrenzaGaranzia)

                        Catch ex As Exception

                        End Try


                    ' Warranty duration in months, Int16.
                    Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI

                        ColonnaDurataGaranziaMesi.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' Int16 allows -32768 to 32767. "#,##0" groups thousands and drops
                        ' decimals: 36 shows as "36", and 1200 shows as "1,200" under an English
                        ' culture or "1.200" under an Italian one.
                        ColonnaDurataGaranziaMesi.ValueType = GetType(Int16)
                        ColonnaDurataGaranziaMesi.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDurataGaranziaMesi.DefaultCellStyle.Format = "#,##0"
                        ColonnaDurataGaranziaMesi.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDurataGaranziaMesi.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDurataGaranziaMesi.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDurataGaranziaMesi.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDurataGaranziaMesi.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDurataGaranziaMesi.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDurataGaranziaMesi)

                        Catch ex As Exception

                        End Try


                    ' Warranty expiry date, Date type.
                    Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA

                        ColonnaDataScadenzaGaranzia.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' The warranty expiry is held as a Date in the shared format. Nothing in
                        ' this method derives it from the start date and duration columns; each
                        ' one is configured on its own.
                        ColonnaDataScadenzaGaranzia.ValueType = GetType(Date)
                        ColonnaDataScadenzaGaranzia.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataScadenzaGaranzia.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataScadenzaGaranzia.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataScadenzaGaranzia.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDataScadenzaGaranzia.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDataScadenzaGaranzia.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDataScadenzaGaranzia.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataScadenzaGaranzia.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaGaranzia)

                        Catch ex As Exception

                        End Try


                    ' Plain hardware description, a text box column unlike the extended one.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE

                        ColonnaDescrizioneHardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneHardware.ValueType = GetType(String)
                        ColonnaDescrizioneHardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneHardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneHardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneHardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneHardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneHardware.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware)

                        Catch ex As Exception

                        End Try


                    ' Last automatic update date. Like every other column it lands wherever its
                    ' slot puts it; nothing places it next to the automatic-update flag that
                    ' follows in this Select.
                    Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO


                        ColonnaDataUltimoAggiornamentoAutomatico.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' The last automatic update date uses the same Date type, shared format
                        ' and right alignment as the other date columns.
                        ColonnaDataUltimoAggiornamentoAutomatico.ValueType = GetType(Date)
                        ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataUltimoAggiornamentoAutomatico.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDataUltimoAggiornamentoAutomatico.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDataUltimoAggiornamentoAutomatico.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDataUltimoAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataUltimoAggiornamentoAutomatico.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataUltimoAggiornamentoAutomatico)

                        Catch ex As Exception

                        End Try


                    ' Automatic update flag, Boolean shown as centered text.
                    Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO

                        ColonnaAttivaAggiornamentoAutomatico.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' A Boolean value in a text box column is shown as text through its
                        ' default conversion, not as a check box. It is centered, unlike text
                        ' (left) and numbers (right).
                        ColonnaAttivaAggiornamentoAutomatico.ValueType = GetType(Boolean)
                        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Format = ""
                        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaAttivaAggiornamentoAutomatico.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaAttivaAggiornamentoAutomatico.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaAttivaAggiornamentoAutomatico.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaAttivaAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaAttivaAggiornamentoAutomatico.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaAttivaAggiornamentoAutomatico)

                        Catch ex As Exception

                        End Try


                    ' The enum member ATTIVA_ASSISTENZA fills the field
                    ' ColonnaAttivaAssistenzaHardware. The two names differ, so searching by one
                    ' does not find the other.
                    Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA

                        ColonnaAttivaAssistenzaHardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' The assistance flag is a Boolean shown as centered text, like the
                        ' automatic-update flag above. Its visibility also depends on the
                        ' configuration check below.
                        ColonnaAttivaAssistenzaHardware.ValueType = GetType(Boolean)
                        ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Format = ""
                        ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaAttivaAssistenzaHardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaAttivaAssistenzaHardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ' The assistance flag is the only Boolean column with the configuration
                        ' rule. Under ConfigurazioneLanleRix.SMALLBUSINESS it is hidden whatever the user
                        ' chose; under any other configuration SwMostraColonna decides.
                        If ConfigurazioneLanleRix_internal <> (LanleRix.StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS) Then
                            ColonnaAttivaAssistenzaHardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        Else
                            ColonnaAttivaAssistenzaHardware.Visible = False
                        End If
                        ColonnaAttivaAssistenzaHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaAttivaAssistenzaHardware.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaAttivaAssistenzaHardware)

                        Catch ex As Exception

                        End Try


                    ' The NetBIOS name is a left-aligned string.
                    Case IndiceColonnaTabellaHardware.NOME_NETBIOS

                        ColonnaNomeNetBIOS.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaNomeNetBIOS.ValueType = GetType(String)
                        ColonnaNomeNetBIOS.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeNetBIOS.DefaultCellStyle.Format = ""
                        ColonnaNomeNetBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeNetBIOS.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaNomeNetBIOS.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaNomeNetBIOS.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaNomeNetBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeNetBIOS.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaNomeNetBIOS)

                        Catch ex As Exception

                        End Try


                    ' Last login date. It is configured independently of LOGIN_UTENTE and
                    ' NOME_UTENTE; each of the three has its own field, Case and slot.
                    Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN

                        ColonnaDataUltimaLogin.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' The last login date uses the shared date-time format. A cell value that
                        ' is not a Date is displayed without that format being applied.
                        ColonnaDataUltimaLogin.ValueType = GetType(Date)
                        ColonnaDataUltimaLogin.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataUltimaLogin.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataUltimaLogin.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataUltimaLogin.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDataUltimaLogin.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDataUltimaLogin.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDataUltimaLogin.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataUltimaLogin.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataUltimaLogin)

                        Catch ex As Exception

                        End Try


                    ' The user login is a string. It is kept apart from the operator login columns
                    ' further down.
                    Case IndiceColonnaTabellaHardware.LOGIN_UTENTE

                        ColonnaLoginUtente.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaLoginUtente.ValueType = GetType(String)
                        ColonnaLoginUtente.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginUtente.DefaultCellStyle.Format = ""
                        ColonnaLoginUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginUtente.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaLoginUtente.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaLoginUtente.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaLoginUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginUtente.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaLoginUtente)

                        Catch ex As Exception

                        End Try


                    ' User name, a string column separate from LOGIN_UTENTE; each one follows only
                    ' its own slot's visibility.
                    Case IndiceColonnaTabellaHardware.NOME_UTENTE

                        ColonnaNomeUtente.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaNomeUtente.ValueType = GetType(String)
                        ColonnaNomeUtente.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeUtente.DefaultCellStyle.Format = ""
                        ColonnaNomeUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeUtente.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaNomeUtente.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaNomeUtente.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaNomeUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeUtente.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaNomeUtente)

                        Catch ex As Exception

                        End Try


                    ' Domain or workgroup, held in a single string column rather than in two.
                    Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP

                        ColonnaDominioWorkgroup.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDominioWorkgroup.ValueType = GetType(String)
                        ColonnaDominioWorkgroup.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDominioWorkgroup.DefaultCellStyle.Format = ""
                        ColonnaDominioWorkgroup.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDominioWorkgroup.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDominioWorkgroup.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDominioWorkgroup.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDominioWorkgroup.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDominioWorkgroup.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDominioWorkgroup)

                        Catch ex As Exception

                        End Try


                    ' First of four operating-system columns: name, version, service pack and
                    ' language. All four are plain left-aligned strings with their own fields and
                    ' slots.
                    Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO

                        ColonnaNomeSistemaOperativo.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaNomeSistemaOperativo.ValueType = GetType(String)
                        ColonnaNomeSistemaOperativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeSistemaOperativo.DefaultCellStyle.Format = ""
                        ColonnaNomeSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeSistemaOperativo.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaNomeSistemaOperativo.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaNomeSistemaOperativo.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaNomeSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaNomeSistemaOperativo)

                        Catch ex As Exception

                        End Try


                    ' The version is held as String, so sorting is textual: "10.0" comes before
                    ' "6.1" because "1" sorts before "6".
                    Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO

                        ColonnaVersioneSistemaOperativo.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaVersioneSistemaOperativo.ValueType = GetType(String)
                        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Format = ""
                        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaVersioneSistemaOperativo.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaVersioneSistemaOperativo.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaVersioneSistemaOperativo.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaVersioneSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaVersioneSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaVersioneSistemaOperativo)

                        Catch ex As Exception

                        End Try


                    ' Service pack, a plain string. Nothing here converts it to a number, so no
                    ' numeric format or right alignment applies.
                    Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO

                        ColonnaServicePackSistemaOperativo.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaServicePackSistemaOperativo.ValueType = GetType(String)
                        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Format = ""
                        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaServicePackSistemaOperativo.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaServicePackSistemaOperativo.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaServicePackSistemaOperativo.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaServicePackSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaServicePackSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaServicePackSistemaOperativo)

                        Catch ex As Exception

                        End Try


                    ' Language, a plain string with no culture-specific formatting applied by this
                    ' method.
                    Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO

                        ColonnaLinguaSistemaOperativo.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaLinguaSistemaOperativo.ValueType = GetType(String)
                        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Format = ""
                        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLinguaSistemaOperativo.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaLinguaSistemaOperativo.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaLinguaSistemaOperativo.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaLinguaSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLinguaSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaLinguaSistemaOperativo)

                        Catch ex As Exception

                        End Try


                    ' RAM, Long with grouped digits.
                    Case IndiceColonnaTabellaHardware.RAM

                        ColonnaRAM.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' RAM is held as Long, so it is not limited by the 16-bit range used for
                        ' CPU speed. "#,##0" groups thousands: 16384 shows as "16,384" under an
                        ' English culture or "16.384" under an Italian one.
                        ColonnaRAM.ValueType = GetType(Long)
                        ColonnaRAM.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaRAM.DefaultCellStyle.Format = "#,##0"
                        ' Right alignment lines digits up by place value, so with the grouping
                        ' format "16,384" and "8,192" end on the same edge.
                        ColonnaRAM.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaRAM.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaRAM.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaRAM.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaRAM.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaRAM.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaRAM)

                        Catch ex As Exception

                        End Try


                    ' CPU type as text. The CPU count and speed that follow are numeric and
                    ' right-aligned, so neighbouring CPU columns can differ in alignment.
                    Case IndiceColonnaTabellaHardware.TIPO_CPU

                        ColonnaTipoCPU.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaTipoCPU.ValueType = GetType(String)
                        ColonnaTipoCPU.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaTipoCPU.DefaultCellStyle.Format = ""
                        ColonnaTipoCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTipoCPU.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaTipoCPU.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaTipoCPU.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaTipoCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTipoCPU.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaTipoCPU)

                        Catch ex As Exception

                        End Try


                    ' CPU count, Byte.
                    Case IndiceColonnaTabellaHardware.NUMERO_CPU

                        ColonnaNumeroCPU.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' Byte allows 0 to 255. The "#,##0" format never inserts a separator at
                        ' that size, so it only guarantees no decimals.
                        ColonnaNumeroCPU.ValueType = GetType(Byte)
                        ColonnaNumeroCPU.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNumeroCPU.DefaultCellStyle.Format = "#,##0"
                        ColonnaNumeroCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroCPU.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaNumeroCPU.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaNumeroCPU.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaNumeroCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroCPU.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU)

                        Catch ex As Exception

                        End Try


                    ' CPU speed, Int16.
                    Case IndiceColonnaTabellaHardware.VELOCITA_CPU

                        ColonnaVelocitàCPU.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' Int16 allows -32768 to 32767. A value of 3200 shows as "3,200" or
                        ' "3.200" depending on the current culture.
                        ColonnaVelocitàCPU.ValueType = GetType(Int16)
                        ColonnaVelocitàCPU.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaVelocitàCPU.DefaultCellStyle.Format = "#,##0"
                        ColonnaVelocitàCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaVelocitàCPU.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaVelocitàCPU.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaVelocitàCPU.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaVelocitàCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaVelocitàCPU.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU)

                        Catch ex As Exception

                        End Try

                    ' Configured exactly like the active text columns, so a stored layout that
                    ' still lists this slot gets a normal, sortable column with its configured
                    ' visibility.
                    Case IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC

                        'La colonna è deprecata, ma resta presente per evitare problemi sui clienti esistenti che la visualizzano

                        ColonnaIndirizzoMAC.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' The field ColonnaIndirizzoMAC carries no DEPRECATO prefix, unlike its
                        ' enum member, so in this method a search for the deprecated name finds
                        ' only the Case label.
                        ColonnaIndirizzoMAC.ValueType = GetType(String)
                        ColonnaIndirizzoMAC.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaIndirizzoMAC.DefaultCellStyle.Format = ""
                        ColonnaIndirizzoMAC.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaIndirizzoMAC.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaIndirizzoMAC.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaIndirizzoMAC.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaIndirizzoMAC.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIndirizzoMAC.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaIndirizzoMAC)

                        Catch ex As Exception

                        End Try

                    ' Same handling as the other deprecated address columns: a left-aligned string
                    ' column, visible only if the slot says so.
                    Case IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4

                        'La colonna è deprecata, ma resta presente per evitare problemi sui clienti esistenti che la visualizzano
                        ColonnaIndirizzoIPv4.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaIndirizzoIPv4.ValueType = GetType(String)
                        ColonnaIndirizzoIPv4.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaIndirizzoIPv4.DefaultCellStyle.Format = ""
                        ColonnaIndirizzoIPv4.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaIndirizzoIPv4.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaIndirizzoIPv4.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaIndirizzoIPv4.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaIndirizzoIPv4.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIndirizzoIPv4.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaIndirizzoIPv4)

                        Catch ex As Exception

                        End Try


                    ' The serial-number column and the detected one further down are separate
                    ' fields with separate Cases.
                    Case IndiceColonnaTabellaHardware.MATRICOLA

                        ColonnaMatricola.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaMatricola.ValueType = GetType(String)
                        ColonnaMatricola.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaMatricola.DefaultCellStyle.Format = ""
                        ColonnaMatricola.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaMatricola.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaMatricola.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaMatricola.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaMatricola.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMatricola.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaMatricola)

                        Catch ex As Exception

                        End Try


                    ' Serial number as entered. SERIAL_NUMBER_RILEVATO is its detected
                    ' counterpart.
                    Case IndiceColonnaTabellaHardware.SERIAL_NUMBER

                        ColonnaSerialNumber.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaSerialNumber.ValueType = GetType(String)
                        ColonnaSerialNumber.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaSerialNumber.DefaultCellStyle.Format = ""
                        ColonnaSerialNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaSerialNumber.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaSerialNumber.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaSerialNumber.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaSerialNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaSerialNumber.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaSerialNumber)

                        Catch ex As Exception

                        End Try


                    ' BIOS version as String, so "1.10" sorts before "1.9": the first two
                    ' characters match, and at the third "1" sorts before "9".
                    Case IndiceColonnaTabellaHardware.VERSIONE_BIOS

                        ColonnaVersioneBIOS.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaVersioneBIOS.ValueType = GetType(String)
                        ColonnaVersioneBIOS.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaVersioneBIOS.DefaultCellStyle.Format = ""
                        ColonnaVersioneBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaVersioneBIOS.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaVersioneBIOS.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaVersioneBIOS.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaVersioneBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaVersioneBIOS.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaVersioneBIOS)

                        Catch ex As Exception

                        End Try


                    Case IndiceColonnaTabellaHardware.DATA_BIOS

                        ColonnaDataBIOS.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' The BIOS date is a Date in the shared short date-time format,
                        ' right-aligned like every other date here.
                        ColonnaDataBIOS.ValueType = GetType(Date)
                        ColonnaDataBIOS.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataBIOS.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataBIOS.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDataBIOS.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDataBIOS.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDataBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataBIOS.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataBIOS)

                        Catch ex As Exception

                        End Try


                    ' BIOS password, set up exactly like the other string columns, so its values
                    ' are displayed as ordinary cell text and can be sorted by a header click.
                    Case IndiceColonnaTabellaHardware.PASSWORD_BIOS

                        ColonnaPasswordBIOS.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaPasswordBIOS.ValueType = GetType(String)
                        ColonnaPasswordBIOS.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPasswordBIOS.DefaultCellStyle.Format = ""
                        ColonnaPasswordBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPasswordBIOS.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaPasswordBIOS.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaPasswordBIOS.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaPasswordBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPasswordBIOS.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaPasswordBIOS)

                        Catch ex As Exception

                        End Try


                    ' Login of the modifying operator, a plain string with its own slot;
                    ' DATA_MODIFICA below is configured separately and can be shown or hidden on
                    ' its own.
                    Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA

                        ColonnaLoginOperatoreModifica.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaLoginOperatoreModifica.ValueType = GetType(String)
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreModifica.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaLoginOperatoreModifica.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaLoginOperatoreModifica.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaLoginOperatoreModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreModifica.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica)

                        Catch ex As Exception

                        End Try


                    Case IndiceColonnaTabellaHardware.DATA_MODIFICA

                        ColonnaDataModifica.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' The modification date follows the same Date type and format rule as the
                        ' creation date.
                        ColonnaDataModifica.ValueType = GetType(Date)
                        ColonnaDataModifica.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataModifica.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataModifica.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDataModifica.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDataModifica.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataModifica)

                        Catch ex As Exception

                        End Try


                    ' Notes column. WrapMode is not set on it, so whether long notes wrap follows
                    ' the grid's own default style.
                    Case IndiceColonnaTabellaHardware.NOTE

                        ColonnaNote.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaNote.ValueType = GetType(String)
                        ColonnaNote.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNote.DefaultCellStyle.Format = ""
                        ColonnaNote.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNote.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaNote.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaNote.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaNote.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNote.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaNote)

                        Catch ex As Exception

                        End Try


                    ' The third deprecated address column also gets full configuration, so an old
                    ' layout that still includes it keeps working.
                    Case IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV6

                        'La colonna è deprecata, ma resta presente per evitare problemi sui clienti esistenti che la visualizzano
                        ColonnaIndirizzoIPv6.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaIndirizzoIPv6.ValueType = GetType(String)
                        ColonnaIndirizzoIPv6.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaIndirizzoIPv6.DefaultCellStyle.Format = ""
                        ColonnaIndirizzoIPv6.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaIndirizzoIPv6.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaIndirizzoIPv6.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaIndirizzoIPv6.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaIndirizzoIPv6.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIndirizzoIPv6.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaIndirizzoIPv6)

                        Catch ex As Exception

                        End Try


                    ' Detected value, kept as its own column so it can be shown next to the
                    ' entered one.
                    Case IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA

                        ColonnaMatricolaRilevata.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaMatricolaRilevata.ValueType = GetType(String)
                        ColonnaMatricolaRilevata.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaMatricolaRilevata.DefaultCellStyle.Format = ""
                        ColonnaMatricolaRilevata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaMatricolaRilevata.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaMatricolaRilevata.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaMatricolaRilevata.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaMatricolaRilevata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMatricolaRilevata.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaMatricolaRilevata)

                        Catch ex As Exception

                        End Try


                    ' Detected serial number, a left-aligned string.
                    Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO

                        ColonnaSerialNumberRilevato.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaSerialNumberRilevato.ValueType = GetType(String)
                        ColonnaSerialNumberRilevato.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaSerialNumberRilevato.DefaultCellStyle.Format = ""
                        ColonnaSerialNumberRilevato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaSerialNumberRilevato.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaSerialNumberRilevato.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaSerialNumberRilevato.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaSerialNumberRilevato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaSerialNumberRilevato.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaSerialNumberRilevato)

                        Catch ex As Exception

                        End Try


                    ' UUID held as String. Sorting on it is textual.
                    Case IndiceColonnaTabellaHardware.UUID

                        ColonnaUUID.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaUUID.ValueType = GetType(String)
                        ColonnaUUID.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaUUID.DefaultCellStyle.Format = ""
                        ColonnaUUID.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaUUID.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaUUID.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaUUID.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaUUID.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaUUID.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaUUID)

                        Catch ex As Exception

                        End Try


                    ' Detected UUID, a separate string column.
                    Case IndiceColonnaTabellaHardware.UUID_RILEVATO

                        ColonnaUUIDRilevato.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaUUIDRilevato.ValueType = GetType(String)
                        ColonnaUUIDRilevato.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaUUIDRilevato.DefaultCellStyle.Format = ""
                        ColonnaUUIDRilevato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaUUIDRilevato.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaUUIDRilevato.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaUUIDRilevato.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaUUIDRilevato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaUUIDRilevato.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaUUIDRilevato)

                        Catch ex As Exception

                        End Try


                    ' Creating operator's login, a string column. Together with
                    ' LOGIN_OPERATORE_MODIFICA it gives two operator columns that the layout can
                    ' show or hide separately.
                    Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE

                        ColonnaLoginOperatoreCreazione.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaLoginOperatoreCreazione.ValueType = GetType(String)
                        ColonnaLoginOperatoreCreazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreCreazione.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreCreazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreCreazione.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaLoginOperatoreCreazione.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaLoginOperatoreCreazione.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaLoginOperatoreCreazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreCreazione.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreCreazione)

                        Catch ex As Exception

                        End Try


                    Case IndiceColonnaTabellaHardware.DATA_CREAZIONE

                        ColonnaDataCreazione.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' The creation date uses the shared date-time format. Together with the
                        ' modification date, it is one of the audit columns in this grid.
                        ColonnaDataCreazione.ValueType = GetType(Date)
                        ColonnaDataCreazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataCreazione.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataCreazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataCreazione.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDataCreazione.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDataCreazione.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDataCreazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataCreazione.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataCreazione)

                        Catch ex As Exception

                        End Try


                    ' Part number as String, left-aligned, with textual sorting like the
                    ' serial-number and UUID columns.
                    Case IndiceColonnaTabellaHardware.PART_NUMBER

                        ColonnaPartNumber.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaPartNumber.ValueType = GetType(String)
                        ColonnaPartNumber.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPartNumber.DefaultCellStyle.Format = ""
                        ColonnaPartNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPartNumber.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaPartNumber.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaPartNumber.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaPartNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPartNumber.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaPartNumber)

                        Catch ex As Exception

                        End Try


                    ' Detected manufacturer, a plain text column unlike the image-and-text
                    ' manufacturer description.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA

                        ColonnaDescrizioneProduttoreRilevata.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneProduttoreRilevata.ValueType = GetType(String)
                        ColonnaDescrizioneProduttoreRilevata.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneProduttoreRilevata.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneProduttoreRilevata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneProduttoreRilevata.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneProduttoreRilevata.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneProduttoreRilevata.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneProduttoreRilevata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneProduttoreRilevata.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreRilevata)

                        Catch ex As Exception

                        End Try


                    ' Detected model, a plain text column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA

                        ColonnaDescrizioneModelloRilevata.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneModelloRilevata.ValueType = GetType(String)
                        ColonnaDescrizioneModelloRilevata.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneModelloRilevata.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneModelloRilevata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneModelloRilevata.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneModelloRilevata.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneModelloRilevata.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneModelloRilevata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneModelloRilevata.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloRilevata)

                        Catch ex As Exception

                        End Try


                    ' IMEI is held as String, so leading zeros are kept and sorting is textual.
                    Case IndiceColonnaTabellaHardware.IMEI

                        ColonnaIMEI.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaIMEI.ValueType = GetType(String)
                        ColonnaIMEI.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaIMEI.DefaultCellStyle.Format = ""
                        ColonnaIMEI.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaIMEI.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaIMEI.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaIMEI.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaIMEI.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIMEI.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaIMEI)

                        Catch ex As Exception

                        End Try


                    ' PUK as a plain string column; this method applies no display setting to it
                    ' beyond those shared by every text column.
                    Case IndiceColonnaTabellaHardware.PUK

                        ColonnaPUK.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaPUK.ValueType = GetType(String)
                        ColonnaPUK.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPUK.DefaultCellStyle.Format = ""
                        ColonnaPUK.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPUK.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaPUK.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaPUK.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaPUK.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPUK.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaPUK)

                        Catch ex As Exception

                        End Try


                    ' MSISDN is held as String, so it sorts as text rather than as a number.
                    Case IndiceColonnaTabellaHardware.MSISDN

                        ColonnaMSISDN.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaMSISDN.ValueType = GetType(String)
                        ColonnaMSISDN.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaMSISDN.DefaultCellStyle.Format = ""
                        ColonnaMSISDN.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaMSISDN.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaMSISDN.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaMSISDN.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaMSISDN.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMSISDN.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaMSISDN)

                        Catch ex As Exception

                        End Try

                    ' First flag description, image-and-text.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE

                        ColonnaDescrizioneFlag1Hardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneFlag1Hardware.ValueType = GetType(String)
                        ColonnaDescrizioneFlag1Hardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag1Hardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag1Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag1Hardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneFlag1Hardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneFlag1Hardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneFlag1Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag1Hardware.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1Hardware)

                        Catch ex As Exception

                        End Try

                    ' Notes for the first flag, plain text.
                    Case IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE

                        ColonnaNoteFlag1Hardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaNoteFlag1Hardware.ValueType = GetType(String)
                        ColonnaNoteFlag1Hardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag1Hardware.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag1Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag1Hardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaNoteFlag1Hardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaNoteFlag1Hardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaNoteFlag1Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag1Hardware.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1Hardware)

                        Catch ex As Exception

                        End Try


                    ' Second flag description, image-and-text.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE

                        ColonnaDescrizioneFlag2Hardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneFlag2Hardware.ValueType = GetType(String)
                        ColonnaDescrizioneFlag2Hardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag2Hardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag2Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag2Hardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneFlag2Hardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneFlag2Hardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneFlag2Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag2Hardware.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2Hardware)

                        Catch ex As Exception

                        End Try

                    ' Notes for the second flag, plain text.
                    Case IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE

                        ColonnaNoteFlag2Hardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaNoteFlag2Hardware.ValueType = GetType(String)
                        ColonnaNoteFlag2Hardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag2Hardware.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag2Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag2Hardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaNoteFlag2Hardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaNoteFlag2Hardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaNoteFlag2Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag2Hardware.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2Hardware)

                        Catch ex As Exception

                        End Try


                    ' Third flag description, image-and-text.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE

                        ColonnaDescrizioneFlag3Hardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizioneFlag3Hardware.ValueType = GetType(String)
                        ColonnaDescrizioneFlag3Hardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag3Hardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag3Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag3Hardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizioneFlag3Hardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizioneFlag3Hardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizioneFlag3Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag3Hardware.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3Hardware)

                        Catch ex As Exception

                        End Try

                    ' Notes for the third flag, plain text.
                    Case IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE

                        ColonnaNoteFlag3Hardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaNoteFlag3Hardware.ValueType = GetType(String)
                        ColonnaNoteFlag3Hardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag3Hardware.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag3Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag3Hardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaNoteFlag3Hardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaNoteFlag3Hardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaNoteFlag3Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag3Hardware.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3Hardware)

                        Catch ex As Exception

                        End Try

                    ' A Boolean column shown centered, like the two ATTIVA flags, but built on a
                    ' reused instance instead of a fresh one.
                    Case IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE

                        ' Unlike the columns created at the top,
                        ' ColonnaEreditaProprietarioDaPostazione gets no new instance in this
                        ' method. The same object is reused on every call and keeps any setting
                        ' that is not reassigned here. Columns.Clear has already detached it from
                        ' the grid by this point, which is why Add can accept it again.
                        ColonnaEreditaProprietarioDaPostazione.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' ValueType is forced to Boolean on every call, replacing whatever type
                        ' the reused instance held before.
                        ColonnaEreditaProprietarioDaPostazione.ValueType = GetType(Boolean)
                        ColonnaEreditaProprietarioDaPostazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaEreditaProprietarioDaPostazione.DefaultCellStyle.Format = ""
                        ColonnaEreditaProprietarioDaPostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaEreditaProprietarioDaPostazione.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaEreditaProprietarioDaPostazione.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaEreditaProprietarioDaPostazione.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ' Width is never set in this method. On a reused instance a width from an
                        ' earlier build, including one the user dragged, carries into the next
                        ' build, while the freshly created columns start from the default width.
                        ColonnaEreditaProprietarioDaPostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaEreditaProprietarioDaPostazione.SortMode = DataGridViewColumnSortMode.Automatic
                        'Aggiunge la cella al controllo
                        Try

                            ' If this Add throws, the reused instance keeps the settings just
                            ' assigned but stays out of the grid until a later call adds it.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaEreditaProprietarioDaPostazione)

                        Catch ex As Exception

                        End Try

                    ' Another Boolean centered column on a reused instance. Its slot is
                    ' independent of EREDITA_PROPRIETARIO_DA_POSTAZIONE, so the two can appear
                    ' apart or with only one of them shown.
                    Case IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO

                        ' ColonnaEreditaCentriCostoDaProprietario is also reused across calls
                        ' rather than recreated. It can be added again only because Columns.Clear
                        ' detached it at the start of the method. Its settings are all reassigned
                        ' below, so a layout change still reaches it.
                        ColonnaEreditaCentriCostoDaProprietario.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaEreditaCentriCostoDaProprietario.ValueType = GetType(Boolean)
                        ColonnaEreditaCentriCostoDaProprietario.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaEreditaCentriCostoDaProprietario.DefaultCellStyle.Format = ""
                        ColonnaEreditaCentriCostoDaProprietario.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaEreditaCentriCostoDaProprietario.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaEreditaCentriCostoDaProprietario.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaEreditaCentriCostoDaProprietario.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaEreditaCentriCostoDaProprietario.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaEreditaCentriCostoDaProprietario.SortMode = DataGridViewColumnSortMode.Automatic
                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaEreditaCentriCostoDaProprietario)

                        Catch ex As Exception

                        End Try

                    ' The column type of this field comes from outside this method, since the
                    ' method never assigns a new instance to it.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO


                        ' ColonnaDescrizionePostazioneProprietario is the third reused instance.
                        ' It has the same dependency on the earlier Columns.Clear, and every
                        ' property that varies with configuration is set again here. It is a plain
                        ' string column, left-aligned, with no format.
                        ColonnaDescrizionePostazioneProprietario.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ColonnaDescrizionePostazioneProprietario.ValueType = GetType(String)
                        ColonnaDescrizionePostazioneProprietario.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePostazioneProprietario.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazioneProprietario.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazioneProprietario.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaDescrizionePostazioneProprietario.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaDescrizionePostazioneProprietario.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaDescrizionePostazioneProprietario.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazioneProprietario.SortMode = DataGridViewColumnSortMode.Automatic
                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneProprietario)

                        Catch ex As Exception

                        End Try

                    ' Core count, Byte.
                    Case IndiceColonnaTabellaHardware.NUMERO_CORE

                        ColonnaNumeroCore.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' The core count is a Byte, from 0 to 255, right-aligned with the same
                        ' integer format as the CPU count.
                        ColonnaNumeroCore.ValueType = GetType(Byte)
                        ColonnaNumeroCore.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The "0" placeholder in "#,##0" always prints at least one digit, so a
                        ' count of 0 shows as "0" rather than as a blank cell.
                        ColonnaNumeroCore.DefaultCellStyle.Format = "#,##0"
                        ColonnaNumeroCore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroCore.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaNumeroCore.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaNumeroCore.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaNumeroCore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroCore.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaNumeroCore)

                        Catch ex As Exception

                        End Try


                    ' vCPU count, Byte.
                    Case IndiceColonnaTabellaHardware.NUMERO_VCPU

                        ColonnaNumeroVCPU.Tag = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IndiceColonna
                        ' The vCPU count is a Byte, from 0 to 255, configured the same way as the
                        ' core and CPU counts.
                        ColonnaNumeroVCPU.ValueType = GetType(Byte)
                        ColonnaNumeroVCPU.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNumeroVCPU.DefaultCellStyle.Format = "#,##0"
                        ColonnaNumeroVCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroVCPU.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).IntestazioneColonna
                        ColonnaNumeroVCPU.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).NomeColonna)
                        ColonnaNumeroVCPU.Visible = TabellaHardwareInterno.ColonnaPerOrdine(NumeroColonna).SwMostraColonna
                        ColonnaNumeroVCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroVCPU.SortMode = DataGridViewColumnSortMode.Automatic

                        'Aggiunge la cella al controllo
                        Try

                            Me.GrigliaDatiVB.Columns.Add(ColonnaNumeroVCPU)

                        Catch ex As Exception

                        End Try


                End Select


            End If
        Next


    End Sub


End Class
