' Rebuilds the column set of GrigliaDatiVB from the ordered column entries held in
' TabellaHardwareInterno. After clearing the grid, the loop reads each configured position in
' ascending order. The entry's IndiceColonna picks one of 61 column objects created at the start
' of the call, and that object is typed, styled, named, shown or hidden, and then appended. Value
' type, format, alignment and font style are fixed per kind in code, while header, name,
' visibility and order come from the configuration. Five kinds are forced hidden when
' ConfigurazioneLanleRix_internal equals SMALLBUSINESS. Rows can only be placed after this has
' run, because the Clear drops every earlier column together with its cells.
#Region " Imports "

Imports LanleRix.ComponentiWindows.Colori
Imports LanleRix.ComponentiWindows.Carattere
Imports LanleRix.Configurazione
Imports LanleRix.Alarms
Imports LanleRix.Strutture


#End Region

Partial Public Class FormElencoHardwareEreditato300
    Inherits FormElencoHardwareEreditatoGenerico

#Region " Caricamento della struttura della tabella "

    ''' <summary>
    ''' Rebuilds every column of GrigliaDatiVB from TabellaHardwareInterno. It walks the positions
    ''' from PRIMA_COLONNA through ULTIMA_COLONNA in ascending order. Each configured entry is
    ''' matched by its IndiceColonna to one prepared column object. Columns.Add always appends, so
    ''' the grid's left-to-right order is the configured order, not the order of the Case branches
    ''' below. Header text, name and visibility come from the configuration. Value type, format,
    ''' alignment, font style, auto-size mode and sort mode are fixed here for each kind of column.
    ''' A position holding Nothing, or an entry whose IndiceColonna matches no Case, produces no
    ''' column, so the grid can hold fewer columns than there are positions. A failure while adding
    ''' a column is swallowed and the loop moves on to the next position. In the ClientWeb
    ''' configuration five columns are always hidden, whatever SwMostraColonna says, but they are
    ''' still added.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaHardware()

        ' Each kind of column has exactly one object, created fresh on every call. The objects
        ' declared from here down to ColonnaDescrizioneGruppoSupporto are
        ' DataGridViewImageAndTextColumn. All the others are DataGridViewTextBoxColumn. Because
        ' each object exists only once, a kind can be placed in the grid at most once per call,
        ' however many configured entries name it.
        Dim ColonnaDescrizioneOrganizzazione As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ' All 61 column objects are locals of this call, so once it returns the grid is the only
        ' holder of those that were added. An object whose Case never runs, or whose Add fails,
        ' stays unreferenced and plays no further part.
        Dim ColonnaDescrizioneArea As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneSito As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneBuilding As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizionePiano As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneRoom As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizionePostazione As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneHardwareEstesa As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneTipoHardware As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneProduttoreHardware As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneModelloHardware As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneCentroCosto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneCentroSubCosto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneCentroSubSubCosto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneContratto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ' The accented variable name and the unaccented Case label DESCRIZIONE_PRIORITA are tied
        ' together only by the branch that configures this object. The label is what the
        ' configuration must carry.
        Dim ColonnaDescrizionePriorità As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneCopertura As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim ColonnaDescrizioneFornitore As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ' No image is assigned to any of these image-and-text columns in this method. They receive
        ' the same kinds of settings as the text box columns, with String as their value type.
        Dim ColonnaDescrizioneGruppoSupporto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn

        ' These columns and all the ones below are plain DataGridViewTextBoxColumn. Their value
        ' types are set per case below: String, DateTime, Int16, Int64, Byte or Boolean.
        Dim ColonnaNumeroBolla As New DataGridViewTextBoxColumn
        ' ColonnaDataBolla is a text box column like its neighbours. Only the ValueType and Format
        ' set in its branch make it display dates.
        Dim ColonnaDataBolla As New DataGridViewTextBoxColumn
        Dim ColonnaDataDecorrenzaGaranzia As New DataGridViewTextBoxColumn
        Dim ColonnaDurataGaranziaMesi As New DataGridViewTextBoxColumn
        Dim ColonnaDataScadenzaGaranzia As New DataGridViewTextBoxColumn

        ' ColonnaDescrizioneHardware is a text box column, while ColonnaDescrizioneHardwareEstesa
        ' above is an image-and-text column. The two are configured as separate kinds.
        Dim ColonnaDescrizioneHardware As New DataGridViewTextBoxColumn
        Dim ColonnaDataUltimoAggiornamentoAutomatico As New DataGridViewTextBoxColumn
        ' The ATTIVA_ columns hold Boolean values but use text box columns. A Boolean cell in a
        ' text box column is shown as its text form (True/False), not as a check box.
        Dim ColonnaAttivaAggiornamentoAutomatico As New DataGridViewTextBoxColumn
        ' ColonnaAttivaAssistenzaHardware is configured by the ATTIVA_ASSISTENZA branch. It is one
        ' of the five objects whose visibility is forced to False when
        ' ConfigurazioneLanleRix_internal equals SMALLBUSINESS.
        Dim ColonnaAttivaAssistenzaHardware As New DataGridViewTextBoxColumn
        Dim ColonnaNomeNetBIOS As New DataGridViewTextBoxColumn
        Dim ColonnaDataUltimaLogin As New DataGridViewTextBoxColumn
        Dim ColonnaLoginUtente As New DataGridViewTextBoxColumn
        Dim ColonnaNomeUtente As New DataGridViewTextBoxColumn
        Dim ColonnaDominioWorkgroup As New DataGridViewTextBoxColumn
        Dim ColonnaNomeSistemaOperativo As New DataGridViewTextBoxColumn
        Dim ColonnaVersioneSistemaOperativo As New DataGridViewTextBoxColumn
        Dim ColonnaServicePackSistemaOperativo As New DataGridViewTextBoxColumn
        Dim ColonnaLinguaSistemaOperativo As New DataGridViewTextBoxColumn

        ' The numeric columns (RAM, NumeroCPU, VelocitàCPU, and DurataGaranziaMesi above) get
        ' their own integer types and a grouped number format below. Changing one of those types
        ' changes which values can be parsed back from edited text.
        Dim ColonnaRAM As New DataGridViewTextBoxColumn
        ' ColonnaTipoCPU is typed String, while its neighbours ColonnaNumeroCPU (Byte) and
        ' ColonnaVelocitàCPU (Int16) are numeric. Each type is set only inside its own branch, so
        ' the order of these declarations has no effect on the grid.
        Dim ColonnaTipoCPU As New DataGridViewTextBoxColumn
        Dim ColonnaNumeroCPU As New DataGridViewTextBoxColumn
        Dim ColonnaVelocitàCPU As New DataGridViewTextBoxColumn
        ' ColonnaIndirizzoMAC, ColonnaIndirizzoIPv4 and ColonnaIndirizzoIPv6 are configured by the
        ' DEPRECATO_ branches. To find where each is set, search the Case labels with that prefix.
        Dim ColonnaIndirizzoMAC As New DataGridViewTextBoxColumn
        Dim ColonnaIndirizzoIPv4 As New DataGridViewTextBoxColumn
        ' ColonnaMatricola and ColonnaMatricolaRilevata are distinct objects with distinct Case
        ' labels, and so are the serial number and UUID pairs. Each member of a pair can be shown,
        ' hidden or left out on its own.
        Dim ColonnaMatricola As New DataGridViewTextBoxColumn
        Dim ColonnaSerialNumber As New DataGridViewTextBoxColumn
        Dim ColonnaVersioneBIOS As New DataGridViewTextBoxColumn
        Dim ColonnaDataBIOS As New DataGridViewTextBoxColumn
        ' ColonnaPasswordBIOS is given the same String text setup as the columns around it. No
        ' extra format or display option is applied to it in its branch.
        Dim ColonnaPasswordBIOS As New DataGridViewTextBoxColumn
        ' The modification login and date objects, and the creation pair further down, are
        ' independent kinds. The configuration can show a login without its date, or a date
        ' without its login.
        Dim ColonnaLoginOperatoreModifica As New DataGridViewTextBoxColumn
        Dim ColonnaDataModifica As New DataGridViewTextBoxColumn
        Dim ColonnaNote As New DataGridViewTextBoxColumn
        Dim ColonnaIndirizzoIPv6 As New DataGridViewTextBoxColumn
        Dim ColonnaMatricolaRilevata As New DataGridViewTextBoxColumn
        Dim ColonnaSerialNumberRilevato As New DataGridViewTextBoxColumn
        Dim ColonnaUUID As New DataGridViewTextBoxColumn
        Dim ColonnaUUIDRilevato As New DataGridViewTextBoxColumn
        Dim ColonnaLoginOperatoreCreazione As New DataGridViewTextBoxColumn
        Dim ColonnaDataCreazione As New DataGridViewTextBoxColumn
        Dim ColonnaPartNumber As New DataGridViewTextBoxColumn
        Dim ColonnaDescrizioneProduttoreRilevata As New DataGridViewTextBoxColumn
        ' This is the last prepared object, and its Case is also the last branch of the Select. A
        ' new kind of column therefore needs both a declaration in this block and a matching Case
        ' below; without the Case, entries of that kind add nothing.
        Dim ColonnaDescrizioneModelloRilevata As New DataGridViewTextBoxColumn

        ' Clear must run before the loop. Every call creates new column objects, so without it a
        ' second call would append a full second set of columns after the first. Columns left over
        ' from an earlier call, with their cells, are removed here.
        GrigliaDatiVB.Columns.Clear()

        ' Indice walks positions in the configured order. The Select below dispatches on the
        ' entry's own IndiceColonna, not on Indice, so the position and the kind of column need
        ' not match.
        Dim Indice As IndiceColonnaTabellaHardware
        ' Both bounds are inclusive. If ULTIMA_COLONNA were below PRIMA_COLONNA the loop would not
        ' run, and after the Clear above the grid would have no columns at all.
        For Indice = TabellaHardwareInterno.PRIMA_COLONNA To TabellaHardwareInterno.ULTIMA_COLONNA

            ' Empty positions are skipped, so later columns close the gap. For example, if five
            ' positions are walked and the third is Nothing, the grid gets four columns and the
            ' entry at the fourth position becomes grid column index 2.
            If TabellaHardwareInterno.ColonnaPerOrdine(Indice) IsNot Nothing Then

                ' There is no Case Else, so an entry whose IndiceColonna is not listed below adds
                ' nothing and raises nothing. If two entries carry the same IndiceColonna, the
                ' second one reconfigures the same object that is already in the grid: its header,
                ' name and visibility are overwritten. Its Columns.Add then fails, because that
                ' object already belongs to GrigliaDatiVB, and the empty Catch hides the failure.
                ' The column therefore keeps its first position but shows the second entry's
                ' settings.
                Select Case TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna

                    ' Every branch repeats the same ten assignments (Tag, ValueType, font, format,
                    ' alignment, header, name, visibility, auto-size mode and sort mode) and then
                    ' a guarded Add. Apart from the object and its label, only ValueType, the font
                    ' style, the format, the alignment and, in five branches, the visibility rule
                    ' differ. A change to the shared steps has to be repeated in all 61 branches.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE
                        ' Tag holds the enum value identifying the kind of column, independent of
                        ' its position in the grid and of its Name. Every case sets Tag the same
                        ' way.
                        ColonnaDescrizioneOrganizzazione.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ' String.Empty is evaluated only to obtain its type, System.String.
                        ' ValueType is the type the cell values are formatted from and the type
                        ' that edited text is parsed back to.
                        ColonnaDescrizioneOrganizzazione.ValueType = String.Empty.GetType
                        ' Only this column ORs Bold into the grid font's style. Any italic or
                        ' underline already on the grid font is kept, with Bold added on top.
                        ' Every other case ORs FontStyle.Regular, which is zero, so those columns
                        ' keep the grid font's style unchanged. A new Font object is created for
                        ' each column on every call.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ' An empty format string means the value is displayed as it stands, with
                        ' no format applied.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = String.Empty
                        ' Text columns are left-aligned. Dates and numbers further down are
                        ' right-aligned, and the Boolean columns are centred.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' The header text is taken from the configuration without any change, so
                        ' an empty IntestazioneColonna gives a column with a blank header.
                        ColonnaDescrizioneOrganizzazione.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ' The column Name is stored in upper case. Code that compares Name with a
                        ' case-sensitive comparison must use the upper-case form. UCase follows
                        ' the casing rules of the current culture.
                        ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ' A column hidden here is still added to the grid. Its cells still hold
                        ' values, and lookups by Name or Tag still find it.
                        ColonnaDescrizioneOrganizzazione.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ' NotSet makes the column follow the grid's own AutoSizeColumnsMode
                        ' instead of sizing itself.
                        ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic lets a click on the header sort the grid by this column and
                        ' show the sort glyph.
                        ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
                        ' Add appends at the end, which is what keeps the grid order equal to the
                        ' configured order. The empty Catch drops only this column: the loop goes
                        ' on, nothing is reported, and later columns shift left by one.
                        Try
                            ' If this Add fails, the object has already received its Tag, Name and
                            ' visibility but stays outside the grid, so lookups by Name or Tag
                            ' find nothing for this kind. Add also fails when the grid's
                            ' SelectionMode is FullColumnSelect or ColumnHeaderSelect, because
                            ' SortMode is already Automatic. In that case every branch's Add fails
                            ' and the grid ends with no columns.
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)
                        Catch ex As Exception

                        End Try

                    ' From here on the description columns are set up like
                    ' DESCRIZIONE_ORGANIZZAZIONE, except that they keep the grid font's style
                    ' without adding Bold.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA
                        ' The Tag assignment, like every property set before the Add, lies outside
                        ' the Try. An exception from reading ColonnaPerOrdine(Indice) or from
                        ' building the Font leaves the method at once. The grid then keeps only
                        ' the columns added so far, and the remaining positions are never visited.
                        ColonnaDescrizioneArea.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ' With a String ValueType, edited text needs no conversion, so editing
                        ' this column cannot fail to parse. Text cleared to empty matches the
                        ' default NullValue and is stored as the style's DataSourceNullValue,
                        ' which is DBNull.Value by default, rather than as an empty string.
                        ColonnaDescrizioneArea.ValueType = String.Empty.GetType
                        ' The Font is built from GrigliaDatiVB.Font as it is at this moment.
                        ' Because the cell style now holds its own font, a later change to the
                        ' grid's font does not reach this column until the method runs again.
                        ColonnaDescrizioneArea.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneArea.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneArea.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneArea.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneArea.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ' Hidden columns still occupy their place in Columns. For example, if the
                        ' first three positions are filled and the third is hidden, that column
                        ' still has index 2, and the fourth entry gets index 3. Code that works by
                        ' index must count hidden columns too.
                        ColonnaDescrizioneArea.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneArea.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' With Automatic mode, a click on this header sorts the whole grid by this
                        ' column, and a second click reverses the direction. The glyph shows which
                        ' direction is current.
                        ColonnaDescrizioneArea.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as DESCRIZIONE_AREA: String values, no format, left-aligned,
                    ' visibility from SwMostraColonna.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_SITO
                        ' This branch runs only when the entry's IndiceColonna equals
                        ' DESCRIZIONE_SITO, wherever that entry sits in the configured order. For
                        ' example, if it is the first non-empty position, the site column becomes
                        ' grid column 0.
                        ColonnaDescrizioneSito.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneSito.ValueType = String.Empty.GetType
                        ColonnaDescrizioneSito.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneSito.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneSito.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSito.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ' For example, a NomeColonna of "Descrizione_Sito" is stored as
                        ' "DESCRIZIONE_SITO". Underscores and digits pass through UCase unchanged.
                        ColonnaDescrizioneSito.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneSito.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneSito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSito.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as DESCRIZIONE_AREA.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING
                        ' Tag receives the entry's IndiceColonna, which equals
                        ' DESCRIZIONE_BUILDING because only that value reaches this branch. The
                        ' position Indice is not stored on the column; the column's place in
                        ' Columns reflects it.
                        ColonnaDescrizioneBuilding.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneBuilding.ValueType = String.Empty.GetType
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneBuilding.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneBuilding.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneBuilding.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneBuilding.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneBuilding.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as DESCRIZIONE_AREA.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO
                        ' DESCRIZIONE_PIANO is placed independently of DESCRIZIONE_BUILDING and
                        ' DESCRIZIONE_ROOM. The configuration may order them any way, for example
                        ' with DESCRIZIONE_PIANO before DESCRIZIONE_BUILDING.
                        ColonnaDescrizionePiano.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizionePiano.ValueType = String.Empty.GetType
                        ColonnaDescrizionePiano.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePiano.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizionePiano.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' If two entries carry the same IntestazioneColonna, both columns show
                        ' identical header text, and only Name and Tag tell them apart.
                        ColonnaDescrizionePiano.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizionePiano.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizionePiano.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizionePiano.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePiano.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as DESCRIZIONE_AREA.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM
                        ' This method does not check that NomeColonna values differ between
                        ' entries. The grid receives whatever names the configuration holds, after
                        ' upper-casing.
                        ColonnaDescrizioneRoom.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneRoom.ValueType = String.Empty.GetType
                        ColonnaDescrizioneRoom.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneRoom.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneRoom.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRoom.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneRoom.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneRoom.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneRoom.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRoom.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as DESCRIZIONE_AREA.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE
                        ColonnaDescrizionePostazione.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizionePostazione.ValueType = String.Empty.GetType
                        ' GrigliaDatiVB.Font is read again in each branch, so all columns built in
                        ' one call share the grid's family and size. The branches differ only in
                        ' the style bits they add.
                        ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePostazione.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazione.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizionePostazione.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizionePostazione.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_HARDWARE_ESTESA uses the image-and-text column.
                    ' DESCRIZIONE_HARDWARE further down is a separate text box column, so the two
                    ' can appear side by side.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA
                        ' The two hardware description kinds are configured by separate branches
                        ' on objects of different column types. Changing the setup of one leaves
                        ' the other untouched.
                        ColonnaDescrizioneHardwareEstesa.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneHardwareEstesa.ValueType = String.Empty.GetType
                        ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneHardwareEstesa.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneHardwareEstesa.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneHardwareEstesa.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneHardwareEstesa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneHardwareEstesa.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardwareEstesa)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as DESCRIZIONE_AREA.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE
                        ColonnaDescrizioneTipoHardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneTipoHardware.ValueType = String.Empty.GetType
                        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoHardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneTipoHardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ' Visibility reflects SwMostraColonna as it stands during this call.
                        ' Changing the flag afterwards has no effect on the grid until the method
                        ' runs again and rebuilds the columns.
                        ColonnaDescrizioneTipoHardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneTipoHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoHardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoHardware)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as DESCRIZIONE_AREA. It is a separate column from
                    ' DESCRIZIONE_PRODUTTORE_RILEVATA further down, which is a text box column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE
                        ColonnaDescrizioneProduttoreHardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneProduttoreHardware.ValueType = String.Empty.GetType
                        ' Because Regular adds no bits, this column takes on whatever style the
                        ' grid font carries. If GrigliaDatiVB.Font were italic, this column would
                        ' be italic and DESCRIZIONE_ORGANIZZAZIONE would be bold italic.
                        ColonnaDescrizioneProduttoreHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneProduttoreHardware.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneProduttoreHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneProduttoreHardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneProduttoreHardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneProduttoreHardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneProduttoreHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneProduttoreHardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreHardware)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as DESCRIZIONE_AREA. It is a separate column from
                    ' DESCRIZIONE_MODELLO_RILEVATA further down.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE
                        ColonnaDescrizioneModelloHardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneModelloHardware.ValueType = String.Empty.GetType
                        ColonnaDescrizioneModelloHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneModelloHardware.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneModelloHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' IntestazioneColonna is shown exactly as configured, while the Name set
                        ' next is upper-cased. For example, a header "Modello" with the name
                        ' "DescrizioneModello" gives the header "Modello" and the Name
                        ' "DESCRIZIONEMODELLO".
                        ColonnaDescrizioneModelloHardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneModelloHardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneModelloHardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneModelloHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneModelloHardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloHardware)
                        Catch ex As Exception

                        End Try

                    ' The three centro costo columns are independent kinds of column. Each appears
                    ' only where the configuration places it, not as a fixed group.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO
                        ' Tag holds the enum value boxed as an Object. Reading it back yields an
                        ' Object, so under Option Strict On a conversion such as CType to
                        ' IndiceColonnaTabellaHardware is needed before comparing it with the enum
                        ' members.
                        ColonnaDescrizioneCentroCosto.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneCentroCosto.ValueType = String.Empty.GetType
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroCosto.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneCentroCosto.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneCentroCosto.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneCentroCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroCosto.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto)
                        Catch ex As Exception

                        End Try

                    ' This branch shares the text setup of DESCRIZIONE_CENTRO_COSTO but refers to
                    ' nothing in it. The sub-level column can therefore be shown while the upper
                    ' level is hidden or not configured at all.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO
                        ColonnaDescrizioneCentroSubCosto.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneCentroSubCosto.ValueType = String.Empty.GetType
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroSubCosto.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneCentroSubCosto.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneCentroSubCosto.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneCentroSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto)
                        Catch ex As Exception

                        End Try

                    ' For example, a configuration that lists only
                    ' DESCRIZIONE_CENTRO_SUB_SUB_COSTO yields this single cost column, with
                    ' neither of the other two levels present in the grid.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                        ColonnaDescrizioneCentroSubSubCosto.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneCentroSubSubCosto.ValueType = String.Empty.GetType
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroSubSubCosto.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneCentroSubSubCosto.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneCentroSubSubCosto.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneCentroSubSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroSubSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto)
                        Catch ex As Exception

                        End Try

                    ' Built like DESCRIZIONE_AREA except for visibility.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO
                        ColonnaDescrizioneContratto.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneContratto.ValueType = String.Empty.GetType
                        ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneContratto.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneContratto.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneContratto.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ' In the ClientWeb configuration this column is forced hidden, overriding
                        ' SwMostraColonna. In every other configuration SwMostraColonna decides.
                        ' The column is added in both cases, so its Name and Tag exist in every
                        ' configuration.
                        If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ' This assignment runs whenever ConfigurazioneLanleRix_internal
                            ' differs from SMALLBUSINESS. Only when it equals SMALLBUSINESS does
                            ' the Else force Visible to False. For example, with SwMostraColonna
                            ' True the column is visible in every configuration except
                            ' SMALLBUSINESS, where it is hidden.
                            ColonnaDescrizioneContratto.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        Else
                            ' Hiding the column here is not written back to the configuration. The
                            ' entry's SwMostraColonna keeps whatever value it had.
                            ColonnaDescrizioneContratto.Visible = False
                        End If
                        ' From here on the branch matches the others. The SMALLBUSINESS test
                        ' changes only Visible, never whether the column is added.
                        ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)
                        Catch ex As Exception

                        End Try

                    ' Built like DESCRIZIONE_CONTRATTO, including the ClientWeb rule.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA
                        ColonnaDescrizionePriorità.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizionePriorità.ValueType = String.Empty.GetType
                        ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePriorità.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePriorità.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizionePriorità.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ' Same ClientWeb rule as DESCRIZIONE_CONTRATTO: forced hidden in
                        ' ClientWeb, otherwise configured visibility. The column is still added.
                        If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ColonnaDescrizionePriorità.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        Else
                            ' Under SMALLBUSINESS the column is still appended and keeps its place
                            ' in Columns. For example, if it is the second configured entry, the
                            ' third entry gets index 2 even though only one visible column
                            ' precedes it.
                            ColonnaDescrizionePriorità.Visible = False
                        End If
                        ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)
                        Catch ex As Exception

                        End Try

                    ' Built like DESCRIZIONE_CONTRATTO, including the ClientWeb rule.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA
                        ColonnaDescrizioneCopertura.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneCopertura.ValueType = String.Empty.GetType
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCopertura.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneCopertura.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ' Same ClientWeb rule as DESCRIZIONE_CONTRATTO. Both branches still leave
                        ' the column in the grid.
                        If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ColonnaDescrizioneCopertura.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        Else
                            ' The forced False applies only to this column object for this call.
                            ' On the next rebuild the branch reads the configuration and the
                            ' current ConfigurazioneLanleRix_internal again, so leaving
                            ' SMALLBUSINESS restores the configured visibility.
                            ColonnaDescrizioneCopertura.Visible = False
                        End If
                        ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_FORNITORE_ACQUISTO fills ColonnaDescrizioneFornitore. Unlike the
                    ' contract, priority, coverage and support-group columns around it, it is not
                    ' hidden in ClientWeb; only SwMostraColonna decides.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO
                        ColonnaDescrizioneFornitore.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneFornitore.ValueType = String.Empty.GetType
                        ColonnaDescrizioneFornitore.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFornitore.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneFornitore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFornitore.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneFornitore.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ' With SwMostraColonna False this column is added hidden in every
                        ' configuration. With True it shows in every configuration, SMALLBUSINESS
                        ' included.
                        ColonnaDescrizioneFornitore.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneFornitore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFornitore.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitore)
                        Catch ex As Exception

                        End Try

                    ' Built like DESCRIZIONE_CONTRATTO, including the ClientWeb rule.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO
                        ColonnaDescrizioneGruppoSupporto.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneGruppoSupporto.ValueType = String.Empty.GetType
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneGruppoSupporto.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ' Same ClientWeb rule as DESCRIZIONE_CONTRATTO. This is the last of the
                        ' four description columns hidden in ClientWeb. ATTIVA_ASSISTENZA is the
                        ' fifth hidden column.
                        If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ColonnaDescrizioneGruppoSupporto.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        Else
                            ' When ConfigurazioneLanleRix_internal equals SMALLBUSINESS, a
                            ' configuration that shows all five of these kinds still ends with
                            ' five hidden columns in Columns, each with its Name and Tag in place.
                            ColonnaDescrizioneGruppoSupporto.Visible = False
                        End If
                        ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)
                        Catch ex As Exception

                        End Try

                    ' NUMERO_BOLLA is typed String and left-aligned. When its values are strings,
                    ' sorting is textual, so "10" sorts before "9".
                    Case IndiceColonnaTabellaHardware.NUMERO_BOLLA
                        ' Because the values are typed String, a value such as "00123" keeps its
                        ' leading zeros and is shown exactly as held.
                        ColonnaNumeroBolla.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaNumeroBolla.ValueType = String.Empty.GetType
                        ColonnaNumeroBolla.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNumeroBolla.DefaultCellStyle.Format = String.Empty
                        ColonnaNumeroBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNumeroBolla.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaNumeroBolla.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaNumeroBolla.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaNumeroBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroBolla.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaNumeroBolla)
                        Catch ex As Exception

                        End Try

                    ' This is the first DateTime column. The other date columns below follow the
                    ' same setup.
                    Case IndiceColonnaTabellaHardware.DATA_BOLLA
                        ' The date columns differ from the text columns in three settings only:
                        ' ValueType DateTime, the shared date format, and right alignment. Every
                        ' other step matches.
                        ColonnaDataBolla.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ' Date.Now is evaluated only to obtain its type, System.DateTime; the
                        ' current time itself is not used.
                        ColonnaDataBolla.ValueType = Date.Now.GetType
                        ColonnaDataBolla.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The format from ChiaviRegistro.FormatoDataOraBreve is applied only when
                        ' the cell value is a DateTime. A value of any other type, such as a
                        ' string, is shown unformatted. All date columns share this one format, so
                        ' changing it changes them all.
                        ColonnaDataBolla.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ' Dates are right-aligned, like the numeric columns.
                        ColonnaDataBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataBolla.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDataBolla.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDataBolla.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDataBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataBolla.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' A date cell whose value is Nothing or DBNull shows as blank, because
                            ' the style's NullValue is displayed instead of a formatted date.
                            GrigliaDatiVB.Columns.Add(ColonnaDataBolla)
                        Catch ex As Exception

                        End Try

                    ' Same DateTime setup as DATA_BOLLA: shared format, right-aligned.
                    Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA
                        ColonnaDataDecorrenzaGaranzia.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDataDecorrenzaGaranzia.ValueType = Date.Now.GetType
                        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' Edited text is parsed back to DateTime according to the culture in
                        ' effect, since this method sets no FormatProvider. Text that does not
                        ' form a date raises the grid's DataError event instead of being stored.
                        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataDecorrenzaGaranzia.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDataDecorrenzaGaranzia.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDataDecorrenzaGaranzia.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDataDecorrenzaGaranzia.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataDecorrenzaGaranzia.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDataDecorrenzaGaranzia)
                        Catch ex As Exception

                        End Try

                    ' The warranty duration is declared Int16, so values parsed into it must lie
                    ' between -32,768 and 32,767.
                    Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI
                        ColonnaDurataGaranziaMesi.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ' Int16.MinValue is read only for its type, System.Int16. The value
                        ' -32,768 itself plays no part.
                        ColonnaDurataGaranziaMesi.ValueType = Int16.MinValue.GetType
                        ColonnaDurataGaranziaMesi.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' "#,##0" shows a whole number with the current culture's group separator
                        ' and no decimals. For example, 36 shows as "36" and 1200 shows as "1,200"
                        ' under en-US or "1.200" under it-IT. Any fractional part is rounded away
                        ' in display only.
                        ColonnaDurataGaranziaMesi.DefaultCellStyle.Format = "#,##0"
                        ' Right alignment puts the units digits of all rows under each other, so
                        ' values such as 6, 12 and 36 line up by place value.
                        ColonnaDurataGaranziaMesi.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDurataGaranziaMesi.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDurataGaranziaMesi.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDurataGaranziaMesi.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDurataGaranziaMesi.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDurataGaranziaMesi.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDurataGaranziaMesi)
                        Catch ex As Exception

                        End Try

                    ' Same DateTime setup as DATA_BOLLA. It is a separate column from
                    ' DATA_DECORRENZA_GARANZIA and DURATA_GARANZIA_MESI. This method does not
                    ' derive one from the others; each shows the value it receives.
                    Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA
                        ColonnaDataScadenzaGaranzia.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDataScadenzaGaranzia.ValueType = Date.Now.GetType
                        ColonnaDataScadenzaGaranzia.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' Each date branch reads FormatoDataOraBreve when it runs, so all date
                        ' columns of one call use the value it has at that moment. A later change
                        ' takes effect only on the next rebuild.
                        ColonnaDataScadenzaGaranzia.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataScadenzaGaranzia.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataScadenzaGaranzia.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDataScadenzaGaranzia.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDataScadenzaGaranzia.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDataScadenzaGaranzia.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataScadenzaGaranzia.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaGaranzia)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_HARDWARE is a plain text box column, not the image-and-text type
                    ' used by DESCRIZIONE_HARDWARE_ESTESA.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE
                        ' This branch and DESCRIZIONE_HARDWARE_ESTESA write the same kinds of
                        ' settings, but to objects of different column types, so a different cell
                        ' type draws the values in each.
                        ColonnaDescrizioneHardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneHardware.ValueType = String.Empty.GetType
                        ColonnaDescrizioneHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneHardware.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneHardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneHardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneHardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneHardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware)
                        Catch ex As Exception

                        End Try

                    ' Same DateTime setup as DATA_BOLLA.
                    Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                        ' The cell shows whatever DateTime it holds through the shared format. No
                        ' time-zone or other conversion is applied in this method.
                        ColonnaDataUltimoAggiornamentoAutomatico.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDataUltimoAggiornamentoAutomatico.ValueType = Date.Now.GetType
                        ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataUltimoAggiornamentoAutomatico.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDataUltimoAggiornamentoAutomatico.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDataUltimoAggiornamentoAutomatico.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDataUltimoAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataUltimoAggiornamentoAutomatico.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDataUltimoAggiornamentoAutomatico)
                        Catch ex As Exception

                        End Try

                    ' This is the first Boolean column.
                    Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                        ColonnaAttivaAggiornamentoAutomatico.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ' False is evaluated only to obtain its type, System.Boolean.
                        ColonnaAttivaAggiornamentoAutomatico.ValueType = False.GetType
                        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Format = String.Empty
                        ' Boolean values are centred. Because this is a text box column, they
                        ' appear as text, not as check boxes.
                        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ' Edited text must convert to Boolean, so only True or False, in any
                        ' letter case, is accepted. Any other text makes the grid raise DataError
                        ' instead of storing a value.
                        ColonnaAttivaAggiornamentoAutomatico.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaAttivaAggiornamentoAutomatico.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaAttivaAggiornamentoAutomatico.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaAttivaAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaAttivaAggiornamentoAutomatico.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaAttivaAggiornamentoAutomatico)
                        Catch ex As Exception

                        End Try

                    ' ATTIVA_ASSISTENZA is the only Boolean column hidden in ClientWeb. Otherwise
                    ' it is set up like ATTIVA_AGGIORNAMENTO_AUTOMATICO.
                    Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA
                        ColonnaAttivaAssistenzaHardware.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaAttivaAssistenzaHardware.ValueType = False.GetType
                        ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Format = String.Empty
                        ColonnaAttivaAssistenzaHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaAttivaAssistenzaHardware.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaAttivaAssistenzaHardware.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ' Same ClientWeb rule as DESCRIZIONE_CONTRATTO: forced hidden in
                        ' ClientWeb, configured visibility otherwise, and always added.
                        If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ' Outside SMALLBUSINESS this Boolean column behaves exactly like
                            ' ATTIVA_AGGIORNAMENTO_AUTOMATICO, including visibility taken from
                            ' SwMostraColonna.
                            ColonnaAttivaAssistenzaHardware.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        Else
                            ' A column hidden here still keeps its Boolean ValueType and centred
                            ' alignment, so making it visible later through Visible alone needs no
                            ' further setup.
                            ColonnaAttivaAssistenzaHardware.Visible = False
                        End If
                        ColonnaAttivaAssistenzaHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaAttivaAssistenzaHardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaAttivaAssistenzaHardware)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as the other String columns: no format, left-aligned.
                    Case IndiceColonnaTabellaHardware.NOME_NETBIOS
                        ' UCase changes only the column's Name. The letter case of the values this
                        ' column will hold is not touched.
                        ColonnaNomeNetBIOS.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaNomeNetBIOS.ValueType = String.Empty.GetType
                        ColonnaNomeNetBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeNetBIOS.DefaultCellStyle.Format = String.Empty
                        ColonnaNomeNetBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeNetBIOS.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaNomeNetBIOS.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaNomeNetBIOS.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaNomeNetBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeNetBIOS.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaNomeNetBIOS)
                        Catch ex As Exception

                        End Try

                    ' Same DateTime setup as DATA_BOLLA.
                    Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN
                        ' When the cells hold DateTime values, sorting compares the dates
                        ' themselves, so later values sort after earlier ones however the format
                        ' writes them.
                        ColonnaDataUltimaLogin.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDataUltimaLogin.ValueType = Date.Now.GetType
                        ColonnaDataUltimaLogin.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataUltimaLogin.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataUltimaLogin.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataUltimaLogin.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDataUltimaLogin.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDataUltimaLogin.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDataUltimaLogin.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataUltimaLogin.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDataUltimaLogin)
                        Catch ex As Exception

                        End Try

                    ' LOGIN_UTENTE and NOME_UTENTE are separate kinds of column, each placed only
                    ' where the configuration puts it.
                    Case IndiceColonnaTabellaHardware.LOGIN_UTENTE
                        ' LOGIN_UTENTE and NOME_UTENTE can be configured in either order. The grid
                        ' follows the configured positions, not the order of these two branches.
                        ColonnaLoginUtente.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaLoginUtente.ValueType = String.Empty.GetType
                        ColonnaLoginUtente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginUtente.DefaultCellStyle.Format = String.Empty
                        ColonnaLoginUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginUtente.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaLoginUtente.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaLoginUtente.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaLoginUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginUtente.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaLoginUtente)
                        Catch ex As Exception

                        End Try

                    ' This branch has the same String setup as LOGIN_UTENTE but a separate object
                    ' and a separate Try. If adding one of the two fails, the other is still
                    ' added.
                    Case IndiceColonnaTabellaHardware.NOME_UTENTE
                        ColonnaNomeUtente.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaNomeUtente.ValueType = String.Empty.GetType
                        ColonnaNomeUtente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeUtente.DefaultCellStyle.Format = String.Empty
                        ColonnaNomeUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeUtente.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaNomeUtente.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaNomeUtente.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaNomeUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeUtente.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaNomeUtente)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as the other String columns.
                    Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP
                        ColonnaDominioWorkgroup.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDominioWorkgroup.ValueType = String.Empty.GetType
                        ColonnaDominioWorkgroup.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDominioWorkgroup.DefaultCellStyle.Format = String.Empty
                        ColonnaDominioWorkgroup.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDominioWorkgroup.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDominioWorkgroup.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDominioWorkgroup.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDominioWorkgroup.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDominioWorkgroup.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDominioWorkgroup)
                        Catch ex As Exception

                        End Try

                    ' The four sistema operativo columns are independent String columns. The
                    ' version and service pack are kept as text, so they sort textually, not
                    ' numerically.
                    Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO
                        ' Each operating-system kind is matched on its own in the Select.
                        ' Configuring only NOME_SISTEMA_OPERATIVO adds this column and none of the
                        ' other three.
                        ColonnaNomeSistemaOperativo.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaNomeSistemaOperativo.ValueType = String.Empty.GetType
                        ColonnaNomeSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeSistemaOperativo.DefaultCellStyle.Format = String.Empty
                        ColonnaNomeSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeSistemaOperativo.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaNomeSistemaOperativo.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaNomeSistemaOperativo.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaNomeSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaNomeSistemaOperativo)
                        Catch ex As Exception

                        End Try

                    ' Version text sorts character by character when values are strings: for
                    ' example, "10.0" comes before "6.1".
                    Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO
                        ColonnaVersioneSistemaOperativo.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ' No conversion to a number takes place, so the exact text is kept,
                        ' trailing zeros included: "10.0" stays "10.0".
                        ColonnaVersioneSistemaOperativo.ValueType = String.Empty.GetType
                        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Format = String.Empty
                        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaVersioneSistemaOperativo.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaVersioneSistemaOperativo.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaVersioneSistemaOperativo.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaVersioneSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaVersioneSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaVersioneSistemaOperativo)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as the other String columns.
                    Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO
                        ColonnaServicePackSistemaOperativo.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaServicePackSistemaOperativo.ValueType = String.Empty.GetType
                        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Format = String.Empty
                        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaServicePackSistemaOperativo.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaServicePackSistemaOperativo.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaServicePackSistemaOperativo.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaServicePackSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaServicePackSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaServicePackSistemaOperativo)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as the other String columns.
                    Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO
                        ' The value is text and is shown unchanged. This method does not translate
                        ' or map it.
                        ColonnaLinguaSistemaOperativo.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaLinguaSistemaOperativo.ValueType = String.Empty.GetType
                        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Format = String.Empty
                        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLinguaSistemaOperativo.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaLinguaSistemaOperativo.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaLinguaSistemaOperativo.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaLinguaSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLinguaSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaLinguaSistemaOperativo)
                        Catch ex As Exception

                        End Try

                    ' RAM is declared Int64, the widest integer type used here, so values beyond
                    ' the Int32 range still parse. The values are shown as they are received, with
                    ' no unit conversion in this method.
                    Case IndiceColonnaTabellaHardware.RAM
                        ColonnaRAM.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ' Int64 accepts values up to 9,223,372,036,854,775,807. For example,
                        ' 17179869184 parses here, while an Int32 column would reject anything
                        ' above 2,147,483,647.
                        ColonnaRAM.ValueType = Int64.MinValue.GetType
                        ColonnaRAM.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' Grouped whole-number format. For example, 8589934592 shows as
                        ' "8,589,934,592" under en-US.
                        ColonnaRAM.DefaultCellStyle.Format = "#,##0"
                        ColonnaRAM.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaRAM.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaRAM.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaRAM.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaRAM.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaRAM.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaRAM)
                        Catch ex As Exception

                        End Try

                    ' TIPO_CPU is text. NUMERO_CPU and VELOCITA_CPU below are numeric.
                    Case IndiceColonnaTabellaHardware.TIPO_CPU
                        ColonnaTipoCPU.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaTipoCPU.ValueType = String.Empty.GetType
                        ColonnaTipoCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaTipoCPU.DefaultCellStyle.Format = String.Empty
                        ColonnaTipoCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTipoCPU.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaTipoCPU.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaTipoCPU.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaTipoCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTipoCPU.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaTipoCPU)
                        Catch ex As Exception

                        End Try

                    ' NUMERO_CPU is the only Byte column. Its branch sets the same grouped format
                    ' as the wider numeric columns, so all four numeric kinds display without
                    ' decimals.
                    Case IndiceColonnaTabellaHardware.NUMERO_CPU
                        ColonnaNumeroCPU.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ' Byte limits parsed values to 0 through 255. A negative count, or one
                        ' above 255, cannot be stored through this column's type.
                        ColonnaNumeroCPU.ValueType = Byte.MinValue.GetType
                        ColonnaNumeroCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' With a Byte value, "#,##0" never shows a group separator, because no
                        ' Byte value reaches 1,000.
                        ColonnaNumeroCPU.DefaultCellStyle.Format = "#,##0"
                        ColonnaNumeroCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroCPU.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaNumeroCPU.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaNumeroCPU.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaNumeroCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroCPU.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU)
                        Catch ex As Exception

                        End Try

                    ' VELOCITA_CPU is declared Int16, so parsed values are limited to 32,767. For
                    ' example, 3200 shows as "3,200" under en-US.
                    Case IndiceColonnaTabellaHardware.VELOCITA_CPU
                        ColonnaVelocitàCPU.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ' Int16.MinValue is used only for its type. For example, 40000 exceeds
                        ' 32,767 and cannot be parsed into this column.
                        ColonnaVelocitàCPU.ValueType = Int16.MinValue.GetType
                        ColonnaVelocitàCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaVelocitàCPU.DefaultCellStyle.Format = "#,##0"
                        ColonnaVelocitàCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaVelocitàCPU.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaVelocitàCPU.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaVelocitàCPU.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaVelocitàCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaVelocitàCPU.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU)
                        Catch ex As Exception

                        End Try

                    ' DEPRECATO_INDIRIZZO_MAC is still built like any other String column, and
                    ' SwMostraColonna alone decides whether it shows.
                    Case IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC
                        ' Despite the DEPRECATO_ prefix, this branch takes part in ordering like
                        ' any other. If the configuration lists it, it occupies its position and
                        ' pushes later columns one index to the right.
                        ColonnaIndirizzoMAC.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaIndirizzoMAC.ValueType = String.Empty.GetType
                        ColonnaIndirizzoMAC.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaIndirizzoMAC.DefaultCellStyle.Format = String.Empty
                        ColonnaIndirizzoMAC.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaIndirizzoMAC.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaIndirizzoMAC.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaIndirizzoMAC.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaIndirizzoMAC.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIndirizzoMAC.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaIndirizzoMAC)
                        Catch ex As Exception

                        End Try

                    ' DEPRECATO_INDIRIZZO_IPV4 is still built and obeys SwMostraColonna, like
                    ' DEPRECATO_INDIRIZZO_MAC.
                    Case IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4
                        ColonnaIndirizzoIPv4.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaIndirizzoIPv4.ValueType = String.Empty.GetType
                        ColonnaIndirizzoIPv4.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaIndirizzoIPv4.DefaultCellStyle.Format = String.Empty
                        ColonnaIndirizzoIPv4.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaIndirizzoIPv4.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaIndirizzoIPv4.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaIndirizzoIPv4.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaIndirizzoIPv4.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIndirizzoIPv4.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaIndirizzoIPv4)
                        Catch ex As Exception

                        End Try

                    ' MATRICOLA and MATRICOLA_RILEVATA further down have separate column objects,
                    ' so both can be shown together.
                    Case IndiceColonnaTabellaHardware.MATRICOLA
                        ColonnaMatricola.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaMatricola.ValueType = String.Empty.GetType
                        ColonnaMatricola.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaMatricola.DefaultCellStyle.Format = String.Empty
                        ColonnaMatricola.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaMatricola.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaMatricola.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaMatricola.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaMatricola.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMatricola.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaMatricola)
                        Catch ex As Exception

                        End Try

                    ' SERIAL_NUMBER and SERIAL_NUMBER_RILEVATO further down have separate column
                    ' objects, so both can be shown together.
                    Case IndiceColonnaTabellaHardware.SERIAL_NUMBER
                        ColonnaSerialNumber.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaSerialNumber.ValueType = String.Empty.GetType
                        ColonnaSerialNumber.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaSerialNumber.DefaultCellStyle.Format = String.Empty
                        ColonnaSerialNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaSerialNumber.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaSerialNumber.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaSerialNumber.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaSerialNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaSerialNumber.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaSerialNumber)
                        Catch ex As Exception

                        End Try

                    ' The BIOS version is text. DATA_BIOS below is a DateTime column.
                    Case IndiceColonnaTabellaHardware.VERSIONE_BIOS
                        ' Version text is not parsed, so values such as "A12" or "1.0.5" are shown
                        ' as written.
                        ColonnaVersioneBIOS.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaVersioneBIOS.ValueType = String.Empty.GetType
                        ColonnaVersioneBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaVersioneBIOS.DefaultCellStyle.Format = String.Empty
                        ColonnaVersioneBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaVersioneBIOS.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaVersioneBIOS.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaVersioneBIOS.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaVersioneBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaVersioneBIOS.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaVersioneBIOS)
                        Catch ex As Exception

                        End Try

                    ' Same DateTime setup as DATA_BOLLA.
                    Case IndiceColonnaTabellaHardware.DATA_BIOS
                        ' This column uses the same FormatoDataOraBreve as the other date columns.
                        ' If that pattern includes a time part, a BIOS date stored at midnight
                        ' also shows that time.
                        ColonnaDataBIOS.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDataBIOS.ValueType = Date.Now.GetType
                        ColonnaDataBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataBIOS.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataBIOS.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDataBIOS.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDataBIOS.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDataBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataBIOS.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDataBIOS)
                        Catch ex As Exception

                        End Try

                    ' PASSWORD_BIOS gets exactly the String setup of the branches around it: no
                    ' format, left alignment, the grid font's style, and visibility taken from
                    ' SwMostraColonna.
                    Case IndiceColonnaTabellaHardware.PASSWORD_BIOS
                        ColonnaPasswordBIOS.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaPasswordBIOS.ValueType = String.Empty.GetType
                        ColonnaPasswordBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPasswordBIOS.DefaultCellStyle.Format = String.Empty
                        ColonnaPasswordBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPasswordBIOS.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaPasswordBIOS.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaPasswordBIOS.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaPasswordBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPasswordBIOS.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaPasswordBIOS)
                        Catch ex As Exception

                        End Try


                    ' LOGIN_OPERATORE_MODIFICA and LOGIN_OPERATORE_CREAZIONE further down are
                    ' distinct kinds of column with separate column objects.
                    Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA
                        ColonnaLoginOperatoreModifica.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaLoginOperatoreModifica.ValueType = String.Empty.GetType
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = String.Empty
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreModifica.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaLoginOperatoreModifica.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaLoginOperatoreModifica.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaLoginOperatoreModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreModifica.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica)
                        Catch ex As Exception

                        End Try

                    ' Same DateTime setup as DATA_BOLLA.
                    Case IndiceColonnaTabellaHardware.DATA_MODIFICA
                        ' DATA_MODIFICA and DATA_CREAZIONE are separate date columns. This method
                        ' neither compares them nor derives one from the other.
                        ColonnaDataModifica.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDataModifica.ValueType = Date.Now.GetType
                        ColonnaDataModifica.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataModifica.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataModifica.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDataModifica.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDataModifica.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDataModifica)
                        Catch ex As Exception

                        End Try

                    ' NOTE is a single-line text box column with the default style. This method
                    ' sets no wrap mode, so long text is cut off at the column width.
                    Case IndiceColonnaTabellaHardware.NOTE
                        ColonnaNote.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaNote.ValueType = String.Empty.GetType
                        ColonnaNote.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNote.DefaultCellStyle.Format = String.Empty
                        ColonnaNote.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNote.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaNote.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaNote.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaNote.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNote.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaNote)
                        Catch ex As Exception

                        End Try

                    ' DEPRECATO_INDIRIZZO_IPV6 is still built and obeys SwMostraColonna, like the
                    ' other DEPRECATO_ entries.
                    Case IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV6
                        ' Sorting compares the text, so the same address written in a shortened
                        ' form and in a full form are different strings and can sort apart.
                        ColonnaIndirizzoIPv6.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaIndirizzoIPv6.ValueType = String.Empty.GetType
                        ColonnaIndirizzoIPv6.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaIndirizzoIPv6.DefaultCellStyle.Format = String.Empty
                        ColonnaIndirizzoIPv6.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaIndirizzoIPv6.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaIndirizzoIPv6.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaIndirizzoIPv6.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaIndirizzoIPv6.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIndirizzoIPv6.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaIndirizzoIPv6)
                        Catch ex As Exception

                        End Try

                    ' Paired with MATRICOLA, but configured, ordered and shown independently of
                    ' it.
                    Case IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA
                        ColonnaMatricolaRilevata.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaMatricolaRilevata.ValueType = String.Empty.GetType
                        ColonnaMatricolaRilevata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaMatricolaRilevata.DefaultCellStyle.Format = String.Empty
                        ColonnaMatricolaRilevata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaMatricolaRilevata.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaMatricolaRilevata.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaMatricolaRilevata.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaMatricolaRilevata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMatricolaRilevata.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaMatricolaRilevata)
                        Catch ex As Exception

                        End Try

                    ' Paired with SERIAL_NUMBER, but configured, ordered and shown independently
                    ' of it.
                    Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO
                        ColonnaSerialNumberRilevato.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaSerialNumberRilevato.ValueType = String.Empty.GetType
                        ColonnaSerialNumberRilevato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaSerialNumberRilevato.DefaultCellStyle.Format = String.Empty
                        ColonnaSerialNumberRilevato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaSerialNumberRilevato.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaSerialNumberRilevato.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaSerialNumberRilevato.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaSerialNumberRilevato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaSerialNumberRilevato.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaSerialNumberRilevato)
                        Catch ex As Exception

                        End Try

                    ' UUID is typed String, not Guid, so sorting compares the text form character
                    ' by character.
                    Case IndiceColonnaTabellaHardware.UUID
                        ColonnaUUID.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaUUID.ValueType = String.Empty.GetType
                        ColonnaUUID.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaUUID.DefaultCellStyle.Format = String.Empty
                        ColonnaUUID.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaUUID.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaUUID.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaUUID.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaUUID.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaUUID.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaUUID)
                        Catch ex As Exception

                        End Try

                    ' Paired with UUID, with the same String typing and textual sort.
                    Case IndiceColonnaTabellaHardware.UUID_RILEVATO
                        ColonnaUUIDRilevato.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaUUIDRilevato.ValueType = String.Empty.GetType
                        ColonnaUUIDRilevato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaUUIDRilevato.DefaultCellStyle.Format = String.Empty
                        ColonnaUUIDRilevato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaUUIDRilevato.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaUUIDRilevato.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaUUIDRilevato.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaUUIDRilevato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaUUIDRilevato.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaUUIDRilevato)
                        Catch ex As Exception

                        End Try

                    ' Paired with LOGIN_OPERATORE_MODIFICA, but an independent column.
                    Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE
                        ColonnaLoginOperatoreCreazione.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaLoginOperatoreCreazione.ValueType = String.Empty.GetType
                        ColonnaLoginOperatoreCreazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreCreazione.DefaultCellStyle.Format = String.Empty
                        ColonnaLoginOperatoreCreazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreCreazione.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaLoginOperatoreCreazione.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaLoginOperatoreCreazione.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaLoginOperatoreCreazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreCreazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreCreazione)
                        Catch ex As Exception

                        End Try

                    ' Same DateTime setup as DATA_BOLLA.
                    Case IndiceColonnaTabellaHardware.DATA_CREAZIONE
                        ' DATA_CREAZIONE is one of eight DateTime columns, all formatted from the
                        ' FormatoDataOraBreve value read in each branch.
                        ColonnaDataCreazione.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDataCreazione.ValueType = Date.Now.GetType
                        ColonnaDataCreazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataCreazione.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataCreazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataCreazione.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDataCreazione.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDataCreazione.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDataCreazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataCreazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDataCreazione)
                        Catch ex As Exception

                        End Try

                    ' Same text setup as the other String columns.
                    Case IndiceColonnaTabellaHardware.PART_NUMBER
                        ' Part numbers are typed String, so forms such as "00-123" or "X1" are
                        ' kept exactly as held.
                        ColonnaPartNumber.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaPartNumber.ValueType = String.Empty.GetType
                        ColonnaPartNumber.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPartNumber.DefaultCellStyle.Format = String.Empty
                        ColonnaPartNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPartNumber.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaPartNumber.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaPartNumber.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaPartNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPartNumber.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaPartNumber)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_PRODUTTORE_RILEVATA is a text box column, unlike
                    ' DESCRIZIONE_PRODUTTORE_HARDWARE, which uses the image-and-text type.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA
                        ColonnaDescrizioneProduttoreRilevata.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneProduttoreRilevata.ValueType = String.Empty.GetType
                        ColonnaDescrizioneProduttoreRilevata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneProduttoreRilevata.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneProduttoreRilevata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneProduttoreRilevata.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneProduttoreRilevata.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneProduttoreRilevata.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneProduttoreRilevata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneProduttoreRilevata.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreRilevata)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_MODELLO_RILEVATA is a text box column, unlike
                    ' DESCRIZIONE_MODELLO_HARDWARE. It is the last kind handled; any other
                    ' IndiceColonna falls through the Select without adding a column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA
                        ColonnaDescrizioneModelloRilevata.Tag = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneModelloRilevata.ValueType = String.Empty.GetType
                        ColonnaDescrizioneModelloRilevata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneModelloRilevata.DefaultCellStyle.Format = String.Empty
                        ColonnaDescrizioneModelloRilevata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneModelloRilevata.HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneModelloRilevata.Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneModelloRilevata.Visible = TabellaHardwareInterno.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneModelloRilevata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneModelloRilevata.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' After this Add the Select ends, and the loop moves on to the next
                            ' Indice. Once ULTIMA_COLONNA has been processed, the grid holds at
                            ' most 61 columns, one per kind.
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloRilevata)
                        Catch ex As Exception

                        End Try

                End Select

            End If

        Next Indice

    End Sub

#End Region

End Class
