' Builds the column header of the services grid, GrigliaDatiVB, from the per-position layout held
' in TabellaServiziEnterprise_internal. The single override empties the grid and walks the
' configured positions in order. For each position that has an entry, it uses the entry's logical
' id to pick the column class, value type, font, format and alignment, and takes the caption, name
' and visibility from the entry itself. It then stores the column in a form field of the partial
' class and appends it to the grid. Code that reads those fields or fills rows has to run after
' this method returns, because every call replaces the whole column set.
Imports System.ServiceProcess
Imports LanleRix.Registry
Imports LanleRix.Struttura.StrutturaModuloCassa
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliStampa.StampaAnteprima
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni.MetodiComuniEccezione

Partial Public Class FormElencoServiziEnterpriseEreditato350
    Inherits FormElencoServiziEnterpriseEreditatoGenerico

#Region "Dichiarazioni riferimenti per i singoli Form."
#End Region

#Region "Metodi derivati Windows"
#End Region

#Region "Metodi derivati da ModuliOggetto"

    ''' <summary>
    ''' Evento di aggiunta delle colonne sulla tabella dei servizi Enterprise.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaServiziEnterprise()
        ' Rebuilds the header from scratch on every call. Clearing first keeps repeated calls from
        ' appending a second copy of each column. A DataGridView cannot hold rows without columns,
        ' so any rows already shown are dropped here too, and data has to be loaded after this
        ' method returns. The columns removed here are still referenced by the _internal fields
        ' until the matching Case below assigns a new column to each field.
        Me.GrigliaDatiVB.Columns.Clear

        ' Walks display positions from PRIMA_COLONNA to ULTIMA_COLONNA, both bounds included. Add
        ' always appends, so the grid's column order follows this loop rather than the numeric
        ' order of IndiceColonna. For example, if the first three positions hold NOTE, Nothing and
        ' DATA_CREAZIONE, the grid gets NOTE at index 0 and DATA_CREAZIONE at index 1. A grid
        ' column index therefore counts only the columns added successfully before it, not the
        ' configured position.
        For intIndiceColonna As Integer = TabellaServiziEnterprise_internal.PRIMA_COLONNA To TabellaServiziEnterprise_internal.ULTIMA_COLONNA
            ' A position with no configured column is skipped without leaving a gap in the grid.
            ' The remaining columns keep their relative order.
            If (Not TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna) Is Nothing) Then
                ' An IndiceColonna value with no matching Case falls through the Select and
                ' creates no column. If the same IndiceColonna appears at two positions, two grid
                ' columns are built. The form field then references only the one created later.
                Select Case TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                    ' Organization description. This block sets the ten properties that every
                    ' later Case sets, in the same order: Tag, ValueType, the three
                    ' DefaultCellStyle entries, HeaderText, Name, Visible, AutoSizeMode and
                    ' SortMode, followed by the guarded Add. From Case to Case only the column
                    ' class, value type, font style, format and alignment change.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_ORGANIZZAZIONE

                        ' Each rebuild assigns a new column object to the form field, replacing
                        ' the reference to the column that Clear removed.
                        Me.ColonnaDescrizioneOrganizzazione_internal = New DataGridViewImageAndTextColumn
                        ' The Tag carries the logical column id, so the id stays with the column
                        ' whatever its position in the grid or its Name.
                        Me.ColonnaDescrizioneOrganizzazione_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        ' ValueType is String. Values are shown through the column's formatting
                        ' with no format string.
                        Me.ColonnaDescrizioneOrganizzazione_internal.ValueType = "".GetType
                        ' The Font(prototype, style) constructor keeps the grid font's family and
                        ' size and replaces only the style. OR-ing in Bold keeps whatever style
                        ' the grid already has. An italic grid font gives Italic plus Bold here.
                        ' This is the only column built with Bold.
                        Me.ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        ' An empty format string applies no pattern. The cell value is converted
                        ' to text as it stands.
                        Me.ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Format = ""
                        ' Middle-left alignment starts text of any length at the same edge. Every
                        ' String column in this method uses it. Only the two Boolean columns, the
                        ' two Byte columns and the two date columns are aligned another way.
                        Me.ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' The caption comes from IntestazioneColonna and the Name from
                        ' NomeColonna, so the text the user sees and the key used to find the
                        ' column are separate settings. Changing a caption in the layout leaves
                        ' lookups by name unaffected, and two columns may share a caption while
                        ' keeping distinct names.
                        Me.ColonnaDescrizioneOrganizzazione_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        ' NomeColonna must not be Nothing. ToUpper on Nothing throws a
                        ' NullReferenceException, and this line sits outside the Try around Add.
                        ' That exception ends the whole method, leaving the grid with only the
                        ' columns added before this position. The stored name is the upper-case
                        ' form under the current culture's casing rules, so "descrizione" becomes
                        ' "DESCRIZIONE". Code that looks a column up by name should use the
                        ' upper-case form.
                        Me.ColonnaDescrizioneOrganizzazione_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        ' A column marked hidden is still created and added, so it keeps its place
                        ' in the order and can be shown later by setting Visible without
                        ' rebuilding.
                        Me.ColonnaDescrizioneOrganizzazione_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        ' NotSet makes the column inherit the grid's AutoSizeColumnsMode. Changing
                        ' the grid-level mode therefore resizes every column built here.
                        Me.ColonnaDescrizioneOrganizzazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic sorting compares the cell values themselves. String columns
                        ' order as text. The Date and Byte columns order chronologically and
                        ' numerically only when their cells hold typed values, not preformatted
                        ' strings.
                        Me.ColonnaDescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        ' Only Add is guarded. Any exception it raises is swallowed, so this
                        ' column does not appear in the grid and the loop goes on with the next
                        ' position. The _internal field still points at the column object built
                        ' above, even though that object is not part of GrigliaDatiVB.Columns.
                        ' Exceptions raised while the properties above are set are not caught and
                        ' stop the method.
                        Try
                            ' Add returns the new column's index, and that value is discarded
                            ' here. The grid's own checks run at this point. For example, it
                            ' refuses a column whose SortMode is Automatic while the grid's
                            ' SelectionMode is FullColumnSelect or ColumnHeaderSelect. A refusal
                            ' like that is one of the exceptions the empty Catch absorbs.
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOrganizzazione_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Service group description. From here on every font is built with Regular, so
                    ' all columns except the organization one render in the grid's own style.
                    ' Apart from that, this block matches the one above.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_DI_SERVIZI

                        ' Code outside this method that kept the earlier column object, instead of
                        ' reading this field again, is left holding a column that no longer
                        ' belongs to GrigliaDatiVB once a rebuild has run.
                        Me.ColonnaDescrizioneGruppoDiServizi_internal = New DataGridViewImageAndTextColumn
                        ' Tag stores the id as Object. Code that reads it back has to convert it
                        ' to the type of IndiceColonna before comparing it with the enum members
                        ' this Select Case uses.
                        Me.ColonnaDescrizioneGruppoDiServizi_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        ' Because the ValueType is String, text committed from an in-cell edit is
                        ' stored as typed, with no conversion step that could fail.
                        Me.ColonnaDescrizioneGruppoDiServizi_internal.ValueType = "".GetType
                        ' FontStyle.Regular is zero, so OR-ing it leaves the grid's own style
                        ' unchanged. The column still gets its own Font set explicitly on
                        ' DefaultCellStyle, and that setting takes precedence over the inherited
                        ' grid font. A later change to GrigliaDatiVB.Font does not reach this
                        ' column until the header is rebuilt.
                        Me.ColonnaDescrizioneGruppoDiServizi_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' An empty format, as on every String and Boolean column here. Only the
                        ' two Byte columns and the two date columns receive a pattern.
                        Me.ColonnaDescrizioneGruppoDiServizi_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneGruppoDiServizi_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' The caption is used exactly as the layout entry stores it. This method
                        ' neither translates it nor supplies a default.
                        Me.ColonnaDescrizioneGruppoDiServizi_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneGruppoDiServizi_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        ' A hidden column still counts in GrigliaDatiVB.Columns. If this column
                        ' sits hidden at grid index 1, the next column added lands at index 2, not
                        ' 1.
                        Me.ColonnaDescrizioneGruppoDiServizi_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        ' No Width is set here. With NotSet and a grid-level AutoSizeColumnsMode
                        ' of None, the column therefore starts at the DataGridViewColumn default
                        ' width of 100 pixels.
                        Me.ColonnaDescrizioneGruppoDiServizi_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' With Automatic, a click on this header sorts the rows by this column and
                        ' shows the sort glyph. A second click reverses the order.
                        Me.ColonnaDescrizioneGruppoDiServizi_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            ' Columns.Add also raises the grid's ColumnAdded event. A handler for
                            ' that event runs once per column during the rebuild and sees a header
                            ' that is still incomplete.
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneGruppoDiServizi_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Enterprise service description. It uses the same shape as the service group
                    ' column: image and text, a String value, a regular font and left alignment.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_SERVIZIO_ENTERPRISE

                        Me.ColonnaDescrizioneServizioEnterprise_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneServizioEnterprise_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneServizioEnterprise_internal.ValueType = "".GetType
                        ' Each column receives its own new Font instance, even though all the
                        ' regular columns share the grid font's family, size and style.
                        Me.ColonnaDescrizioneServizioEnterprise_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneServizioEnterprise_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneServizioEnterprise_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneServizioEnterprise_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        ' After upper-casing, two layout entries whose NomeColonna values differ
                        ' only in case produce identical Name values. A lookup by that name cannot
                        ' tell the two columns apart.
                        Me.ColonnaDescrizioneServizioEnterprise_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneServizioEnterprise_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneServizioEnterprise_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneServizioEnterprise_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            ' If Add rejects this column, the object kept in
                            ' ColonnaDescrizioneServizioEnterprise_internal has a DataGridView
                            ' property of Nothing. That is how it can be told apart from a column
                            ' that actually entered the grid.
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneServizioEnterprise_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Public switch. A Boolean value is placed in a text box column, so the cell
                    ' shows text rather than a check box, and editing it means typing a value.
                    Case IndiceColonnaTabellaServiziEnterprise.SW_PUBLIC

                        ' This is a DataGridViewTextBoxColumn, not a DataGridViewCheckBoxColumn. A
                        ' committed edit must therefore convert to Boolean: text such as "True" or
                        ' "False" converts, and anything else raises the grid's DataError event
                        ' instead of being stored.
                        Me.ColonnaSwPublic_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        Me.ColonnaSwPublic_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        ' ValueType is Boolean, but the column is a text box column. A Boolean
                        ' value is shown as text, such as "True" or "False", centred in the cell,
                        ' not as a check box.
                        Me.ColonnaSwPublic_internal.ValueType = (New System.Boolean()).GetType
                        Me.ColonnaSwPublic_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' System.Boolean does not implement IFormattable. Even a non-empty format
                        ' string would change nothing here, and the text shown is the value's
                        ' plain conversion.
                        Me.ColonnaSwPublic_internal.DefaultCellStyle.Format = ""
                        ' Centred alignment applies to every cell in this column, because it is
                        ' set on DefaultCellStyle, not per cell.
                        Me.ColonnaSwPublic_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Me.ColonnaSwPublic_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaSwPublic_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        ' Visibility comes straight from SwMostraColonna, so a hidden public
                        ' switch still occupies its slot and leaves the grid index of every later
                        ' column unchanged.
                        Me.ColonnaSwPublic_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaSwPublic_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaSwPublic_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaSwPublic_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Assistance-active flag. It fills ColonnaAttivaAssistenza_internal, a field
                    ' separate from ColonnaSwPublic_internal, so both Boolean columns can appear
                    ' in the same grid.
                    Case IndiceColonnaTabellaServiziEnterprise.ATTIVA_ASSISTENZA

                        ' Same Boolean layout as SW_PUBLIC: a text box column, centred, with no
                        ' format string.
                        Me.ColonnaAttivaAssistenza_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        Me.ColonnaAttivaAssistenza_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        ' With a Boolean ValueType, a cell whose value is Nothing or DBNull shows
                        ' the style's NullValue, which is empty text by default. It does not show
                        ' "False".
                        Me.ColonnaAttivaAssistenza_internal.ValueType = (New System.Boolean()).GetType
                        Me.ColonnaAttivaAssistenza_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaAttivaAssistenza_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaAttivaAssistenza_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Me.ColonnaAttivaAssistenza_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaAttivaAssistenza_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaAttivaAssistenza_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaAttivaAssistenza_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic sorting on a Boolean column groups the False rows and the True
                        ' rows together. A second click on the header swaps which group comes
                        ' first.
                        Me.ColonnaAttivaAssistenza_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaAttivaAssistenza_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Health value. It is a Byte shown in a right-aligned text box column with an
                    ' integer pattern.
                    Case IndiceColonnaTabellaServiziEnterprise.HEALTH

                        Me.ColonnaHealth_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        Me.ColonnaHealth_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        ' New Byte() in Visual Basic is a Byte value, not an array, so the value
                        ' type is Byte. Values range from 0 to 255, and a value outside that range
                        ' cannot be converted to the column's type.
                        Me.ColonnaHealth_internal.ValueType = (New Byte()).GetType
                        ' The regular font, as on every column after the first Case.
                        Me.ColonnaHealth_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' "#,##0" prints an integer with no decimals and a group separator. For a
                        ' Byte, 200 shows as "200" and 7 as "7". Numbers are right-aligned below
                        ' so their digits line up.
                        Me.ColonnaHealth_internal.DefaultCellStyle.Format = "#,##0"
                        ' Right alignment is set on the column's DefaultCellStyle, so a per-cell
                        ' style can still override it.
                        Me.ColonnaHealth_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Me.ColonnaHealth_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaHealth_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaHealth_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaHealth_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting compares Byte values, so a health of 9 comes before 10. Compared
                        ' as text, "10" would sort ahead of "9".
                        Me.ColonnaHealth_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            ' If this Add fails, the HEALTH column is missing, but
                            ' HEALTH_THRESHOLD and the later positions are still appended. With
                            ' HEALTH expected at grid index 4, the threshold then takes index 4
                            ' instead of 5.
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaHealth_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Health threshold. It is set up exactly like HEALTH, and the two differ only
                    ' in the layout entry that supplies the caption, name and visibility.
                    Case IndiceColonnaTabellaServiziEnterprise.HEALTH_THRESHOLD

                        Me.ColonnaHealthThreshold_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        Me.ColonnaHealthThreshold_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        ' Same Byte type, range and "#,##0" formatting as the HEALTH column.
                        ' Values from 0 to 255 show as plain integers.
                        Me.ColonnaHealthThreshold_internal.ValueType = (New Byte()).GetType
                        Me.ColonnaHealthThreshold_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' In "#,##0" the last placeholder is a zero, so a threshold of 0 shows as
                        ' "0" rather than as an empty cell.
                        Me.ColonnaHealthThreshold_internal.DefaultCellStyle.Format = "#,##0"
                        Me.ColonnaHealthThreshold_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Me.ColonnaHealthThreshold_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        ' The upper-cased name lets code find the threshold column separately from
                        ' the health column, even when both are hidden.
                        Me.ColonnaHealthThreshold_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaHealthThreshold_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaHealthThreshold_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaHealthThreshold_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaHealthThreshold_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Health description. It holds the text that sits beside the two Byte health
                    ' columns.
                    Case IndiceColonnaTabellaServiziEnterprise.HEALTH_DESCRIPTION

                        ' Most Descrizione cases here build DataGridViewImageAndTextColumn. This
                        ' description uses the plain text box class, the same one as the HEALTH
                        ' and HEALTH_THRESHOLD columns.
                        Me.ColonnaHealthDescription_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        Me.ColonnaHealthDescription_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        ' The description beside the health values is plain text, left-aligned, in
                        ' a text box column.
                        Me.ColonnaHealthDescription_internal.ValueType = "".GetType
                        Me.ColonnaHealthDescription_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaHealthDescription_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaHealthDescription_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaHealthDescription_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaHealthDescription_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaHealthDescription_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaHealthDescription_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic sorting on this String column orders the descriptions as text,
                        ' independently of the numeric order of the health values beside them.
                        Me.ColonnaHealthDescription_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaHealthDescription_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Owner workstation description. It is an image-and-text column with String
                    ' values, a regular font and left alignment.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_POSTAZIONE_PROPRIETARIO

                        ' Like the other description columns, this one uses
                        ' DataGridViewImageAndTextColumn with a String value type and a regular
                        ' font.
                        Me.ColonnaDescrizionePostazioneProprietario_internal = New DataGridViewImageAndTextColumn
                        ' Because the id travels on Tag, code walking GrigliaDatiVB.Columns can
                        ' tell which logical field a column shows. For example, it can find the
                        ' column whose Tag equals DESCRIZIONE_POSTAZIONE_PROPRIETARIO wherever the
                        ' layout placed it.
                        Me.ColonnaDescrizionePostazioneProprietario_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizionePostazioneProprietario_internal.ValueType = "".GetType
                        Me.ColonnaDescrizionePostazioneProprietario_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizionePostazioneProprietario_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizionePostazioneProprietario_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizionePostazioneProprietario_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizionePostazioneProprietario_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaDescrizionePostazioneProprietario_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizionePostazioneProprietario_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizionePostazioneProprietario_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizionePostazioneProprietario_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Top cost-centre level. It fills ColonnaDescrizioneCentroCosto_internal with
                    ' an image-and-text String column.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_COSTO

                        ' The three cost-centre levels below are built identically. Only the enum
                        ' id, field and configured caption and name differ.
                        Me.ColonnaDescrizioneCentroCosto_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneCentroCosto_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneCentroCosto_internal.ValueType = "".GetType
                        Me.ColonnaDescrizioneCentroCosto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneCentroCosto_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneCentroCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneCentroCosto_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneCentroCosto_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        ' Each cost-centre level carries its own SwMostraColonna flag, so the
                        ' layout can show any combination of the three levels.
                        Me.ColonnaDescrizioneCentroCosto_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneCentroCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneCentroCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneCentroCosto_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Second cost-centre level. It uses the same block as DESCRIZIONE_CENTRO_COSTO
                    ' and fills its own field.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_COSTO

                        Me.ColonnaDescrizioneCentroSubCosto_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneCentroSubCosto_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneCentroSubCosto_internal.ValueType = "".GetType
                        Me.ColonnaDescrizioneCentroSubCosto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneCentroSubCosto_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneCentroSubCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneCentroSubCosto_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        ' The name comes from this entry's NomeColonna, so the three cost-centre
                        ' levels stay distinct as long as the layout gives them different names.
                        Me.ColonnaDescrizioneCentroSubCosto_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneCentroSubCosto_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneCentroSubCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneCentroSubCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneCentroSubCosto_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Third cost-centre level. It follows the same pattern as the two levels
                    ' above.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_SUB_COSTO

                        Me.ColonnaDescrizioneCentroSubSubCosto_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneCentroSubSubCosto_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneCentroSubSubCosto_internal.ValueType = "".GetType
                        Me.ColonnaDescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneCentroSubSubCosto_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneCentroSubSubCosto_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneCentroSubSubCosto_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneCentroSubSubCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneCentroSubSubCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            ' A failed Add here removes only the third cost-centre level. The
                            ' first two levels, if already added, stay in the grid.
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneCentroSubSubCosto_internal)

                        Catch exColumns As Exception

                        End Try

                    ' First-level support group type. It is an image-and-text column with String
                    ' values and left alignment.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO

                        ' The two support group type columns share the same settings and differ
                        ' only in id and field.
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.ValueType = "".GetType
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        ' As with every column here, the Name is upper-cased, so code that looks
                        ' up this support group type column has to use the upper-case form of its
                        ' configured name.
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneTipoGruppoSupporto1_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoGruppoSupporto1_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Second-level support group type. It uses the same settings as the first
                    ' level and writes to ColonnaDescrizioneTipoGruppoSupporto2_internal.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO

                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.ValueType = "".GetType
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneTipoGruppoSupporto2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneTipoGruppoSupporto2_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Support group description. It is an image-and-text column with String
                    ' values, a regular font and left alignment.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_SUPPORTO

                        Me.ColonnaDescrizioneGruppoSupporto_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneGruppoSupporto_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneGruppoSupporto_internal.ValueType = "".GetType
                        Me.ColonnaDescrizioneGruppoSupporto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneGruppoSupporto_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneGruppoSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneGruppoSupporto_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneGruppoSupporto_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        ' When this support group column starts hidden, it still takes a grid
                        ' index. Showing it later through the field does not shift the columns
                        ' after it.
                        Me.ColonnaDescrizioneGruppoSupporto_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneGruppoSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneGruppoSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneGruppoSupporto_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Support supplier description. Its settings match those of the support group
                    ' column above.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FORNITORE_SUPPORTO

                        Me.ColonnaDescrizioneFornitoreSupporto_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.ValueType = "".GetType
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        ' Visibility for the supplier column comes from its own layout entry. It
                        ' does not depend on whether the support group column is shown.
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneFornitoreSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFornitoreSupporto_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Contract description. It is an image-and-text column with String values and
                    ' left alignment.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CONTRATTO

                        Me.ColonnaDescrizioneContratto_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneContratto_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneContratto_internal.ValueType = "".GetType
                        Me.ColonnaDescrizioneContratto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneContratto_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneContratto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneContratto_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneContratto_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        ' The contract column may start hidden and still be filled with data,
                        ' since a hidden column keeps its cells.
                        Me.ColonnaDescrizioneContratto_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneContratto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneContratto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneContratto_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Priority description. The enum member DESCRIZIONE_PRIORITA has no accent,
                    ' while the field it fills does.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_PRIORITA

                        ' The field name contains an accented letter. References to it must use
                        ' exactly the same identifier.
                        Me.ColonnaDescrizionePriorità_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizionePriorità_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizionePriorità_internal.ValueType = "".GetType
                        Me.ColonnaDescrizionePriorità_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizionePriorità_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizionePriorità_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizionePriorità_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        ' The upper-casing follows the current culture. Under a Turkish culture, a
                        ' configured name "priorita" becomes "PRİORİTA" with a dotted capital I,
                        ' so a lookup by "PRIORITA" would miss it.
                        Me.ColonnaDescrizionePriorità_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaDescrizionePriorità_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizionePriorità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizionePriorità_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizionePriorità_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Coverage description. It is an image-and-text column with String values and
                    ' a regular font.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_COPERTURA

                        Me.ColonnaDescrizioneCopertura_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneCopertura_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneCopertura_internal.ValueType = "".GetType
                        Me.ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneCopertura_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneCopertura_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        ' The coverage column takes its visibility from SwMostraColonna in the
                        ' same way as every other column here.
                        Me.ColonnaDescrizioneCopertura_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneCopertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneCopertura_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneCopertura_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Description of the first flag. It fills
                    ' ColonnaDescrizioneFlag1ServizioEnterprise_internal.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG1_SERVIZIO_ENTERPRISE

                        ' Each flag has a description column, built here as
                        ' DataGridViewImageAndTextColumn, and a separate notes column built as a
                        ' text box column.
                        Me.ColonnaDescrizioneFlag1ServizioEnterprise_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneFlag1ServizioEnterprise_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneFlag1ServizioEnterprise_internal.ValueType = "".GetType
                        Me.ColonnaDescrizioneFlag1ServizioEnterprise_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneFlag1ServizioEnterprise_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneFlag1ServizioEnterprise_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneFlag1ServizioEnterprise_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        ' Each flag's description and notes columns come from separate layout
                        ' entries, so their names must differ for a lookup by name to reach each
                        ' one.
                        Me.ColonnaDescrizioneFlag1ServizioEnterprise_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneFlag1ServizioEnterprise_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneFlag1ServizioEnterprise_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneFlag1ServizioEnterprise_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFlag1ServizioEnterprise_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Notes for the first flag. They go in a plain text box column with String
                    ' values and left alignment.
                    Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG1_SERVIZIO_ENTERPRISE

                        ' The notes columns use a plain text box column. The description columns
                        ' in this method use DataGridViewImageAndTextColumn instead.
                        Me.ColonnaNoteFlag1ServizioEnterprise_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        Me.ColonnaNoteFlag1ServizioEnterprise_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaNoteFlag1ServizioEnterprise_internal.ValueType = "".GetType
                        Me.ColonnaNoteFlag1ServizioEnterprise_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' Notes carry no pattern. The stored text is shown exactly as it stands.
                        Me.ColonnaNoteFlag1ServizioEnterprise_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaNoteFlag1ServizioEnterprise_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaNoteFlag1ServizioEnterprise_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaNoteFlag1ServizioEnterprise_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaNoteFlag1ServizioEnterprise_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaNoteFlag1ServizioEnterprise_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaNoteFlag1ServizioEnterprise_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            ' If Add rejects the notes column, the description column for the same
                            ' flag is unaffected. Each one is added on its own.
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteFlag1ServizioEnterprise_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Description of the second flag. It has the same shape as the first flag's
                    ' description column.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG2_SERVIZIO_ENTERPRISE

                        Me.ColonnaDescrizioneFlag2ServizioEnterprise_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneFlag2ServizioEnterprise_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneFlag2ServizioEnterprise_internal.ValueType = "".GetType
                        Me.ColonnaDescrizioneFlag2ServizioEnterprise_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneFlag2ServizioEnterprise_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneFlag2ServizioEnterprise_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneFlag2ServizioEnterprise_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneFlag2ServizioEnterprise_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneFlag2ServizioEnterprise_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneFlag2ServizioEnterprise_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneFlag2ServizioEnterprise_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFlag2ServizioEnterprise_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Notes for the second flag. They use a text box column like the first flag's
                    ' notes.
                    Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG2_SERVIZIO_ENTERPRISE

                        ' Text typed into these notes cells is limited to the text box column's
                        ' default MaxInputLength of 32767 characters. Longer values loaded from
                        ' data are shown without being cut.
                        Me.ColonnaNoteFlag2ServizioEnterprise_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        Me.ColonnaNoteFlag2ServizioEnterprise_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaNoteFlag2ServizioEnterprise_internal.ValueType = "".GetType
                        Me.ColonnaNoteFlag2ServizioEnterprise_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaNoteFlag2ServizioEnterprise_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaNoteFlag2ServizioEnterprise_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaNoteFlag2ServizioEnterprise_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaNoteFlag2ServizioEnterprise_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaNoteFlag2ServizioEnterprise_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaNoteFlag2ServizioEnterprise_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaNoteFlag2ServizioEnterprise_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteFlag2ServizioEnterprise_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Description of the third flag. It has the same settings as the other flag
                    ' descriptions.
                    Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG3_SERVIZIO_ENTERPRISE

                        Me.ColonnaDescrizioneFlag3ServizioEnterprise_internal = New DataGridViewImageAndTextColumn
                        Me.ColonnaDescrizioneFlag3ServizioEnterprise_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneFlag3ServizioEnterprise_internal.ValueType = "".GetType
                        Me.ColonnaDescrizioneFlag3ServizioEnterprise_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaDescrizioneFlag3ServizioEnterprise_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneFlag3ServizioEnterprise_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneFlag3ServizioEnterprise_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneFlag3ServizioEnterprise_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaDescrizioneFlag3ServizioEnterprise_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneFlag3ServizioEnterprise_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneFlag3ServizioEnterprise_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFlag3ServizioEnterprise_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Notes for the third flag. This is the last of the three flag pairs.
                    Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG3_SERVIZIO_ENTERPRISE

                        Me.ColonnaNoteFlag3ServizioEnterprise_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        Me.ColonnaNoteFlag3ServizioEnterprise_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaNoteFlag3ServizioEnterprise_internal.ValueType = "".GetType
                        Me.ColonnaNoteFlag3ServizioEnterprise_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaNoteFlag3ServizioEnterprise_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaNoteFlag3ServizioEnterprise_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaNoteFlag3ServizioEnterprise_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaNoteFlag3ServizioEnterprise_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        ' This column is hidden or shown independently of the third flag's
                        ' description column, through its own layout entry.
                        Me.ColonnaNoteFlag3ServizioEnterprise_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaNoteFlag3ServizioEnterprise_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaNoteFlag3ServizioEnterprise_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNoteFlag3ServizioEnterprise_internal)

                        Catch exColumns As Exception

                        End Try

                    ' General notes. They are free text in a text box column.
                    Case IndiceColonnaTabellaServiziEnterprise.NOTE

                        ' Free-text notes: String value type, left-aligned, no format string.
                        Me.ColonnaNote_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        ' The Tag carries NOTE, which distinguishes this column from the three
                        ' flag notes columns even though all four are text box columns with
                        ' identical settings.
                        Me.ColonnaNote_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaNote_internal.ValueType = "".GetType
                        Me.ColonnaNote_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaNote_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaNote_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaNote_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaNote_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaNote_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaNote_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaNote_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            ' If this Add fails, the grid simply lacks a general notes column, and
                            ' the audit columns after it still go in.
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNote_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Login of the operator who last modified the record. It is a String text box
                    ' column.
                    Case IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_MODIFICA

                        ' The login of the operator who last modified the record is shown as plain
                        ' left-aligned text.
                        Me.ColonnaLoginOperatoreModifica_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        Me.ColonnaLoginOperatoreModifica_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaLoginOperatoreModifica_internal.ValueType = "".GetType
                        Me.ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaLoginOperatoreModifica_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaLoginOperatoreModifica_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        ' The login column is hidden or shown through its own layout entry,
                        ' independently of the modification date beside it.
                        Me.ColonnaLoginOperatoreModifica_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaLoginOperatoreModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaLoginOperatoreModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreModifica_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Modification date. It uses a DateTime ValueType, right alignment and a
                    ' format pattern read from a registry-backed setting.
                    Case IndiceColonnaTabellaServiziEnterprise.DATA_MODIFICA

                        Me.ColonnaDataModifica_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        ' The Tag holds DATA_MODIFICA, which keeps this column distinct from
                        ' DATA_CREAZIONE even though both are built the same way.
                        Me.ColonnaDataModifica_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        ' New Date() is a DateTime value, so the column's value type is DateTime.
                        Me.ColonnaDataModifica_internal.ValueType = New Date().GetType
                        ' The regular grid font is used for the date as well. Only the alignment
                        ' and the format set it apart from the text columns.
                        Me.ColonnaDataModifica_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' The date format is read from ChiaviRegistro_public.FormatoDataOraBreve
                        ' each time the header is built. A changed setting takes effect only on
                        ' the next rebuild. The format string is applied only when the cell holds
                        ' a Date. A cell holding a string is shown unchanged.
                        Me.ColonnaDataModifica_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ' Dates are right-aligned, like the numeric columns, so values in the same
                        ' format line up.
                        Me.ColonnaDataModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Me.ColonnaDataModifica_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDataModifica_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaDataModifica_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDataModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic sorting is enabled here as on every other column, so dates can
                        ' be ordered by a click on the header.
                        Me.ColonnaDataModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            ' If this Add fails, the creation login and creation date that follow
                            ' are still added after the columns already present.
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataModifica_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Login of the operator who created the record. It is built the same way as
                    ' the modification login.
                    Case IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_CREAZIONE

                        ' The creation login is handled like the modification login: String type,
                        ' left-aligned, no format.
                        Me.ColonnaLoginOperatoreCreazione_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        Me.ColonnaLoginOperatoreCreazione_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        Me.ColonnaLoginOperatoreCreazione_internal.ValueType = "".GetType
                        Me.ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        Me.ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Format = ""
                        Me.ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaLoginOperatoreCreazione_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaLoginOperatoreCreazione_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        ' Visibility of the creation login comes only from its layout entry.
                        Me.ColonnaLoginOperatoreCreazione_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaLoginOperatoreCreazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaLoginOperatoreCreazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreCreazione_internal)

                        Catch exColumns As Exception

                        End Try

                    ' Creation date. It is the last Case, and its DateTime column is built like
                    ' the modification date.
                    Case IndiceColonnaTabellaServiziEnterprise.DATA_CREAZIONE

                        Me.ColonnaDataCreazione_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
                        Me.ColonnaDataCreazione_internal.Tag = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IndiceColonna
                        ' Because the ValueType is DateTime, text typed into the cell has to parse
                        ' as a date under the grid's culture. Text that does not parse raises
                        ' DataError and is not stored.
                        Me.ColonnaDataCreazione_internal.ValueType = New Date().GetType
                        Me.ColonnaDataCreazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                        ' Same date handling as DATA_MODIFICA. The format comes from
                        ' FormatoDataOraBreve and is picked up only when the header is rebuilt.
                        Me.ColonnaDataCreazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ' Right-aligned like the modification date, so the two date columns line
                        ' up when both are shown.
                        Me.ColonnaDataCreazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Me.ColonnaDataCreazione_internal.HeaderText = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).IntestazioneColonna
                        Me.ColonnaDataCreazione_internal.Name = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).NomeColonna.ToUpper
                        Me.ColonnaDataCreazione_internal.Visible = TabellaServiziEnterprise_internal.ColonnaPerOrdine(intIndiceColonna).SwMostraColonna
                        Me.ColonnaDataCreazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataCreazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                        Try
                            ' After the loop, GrigliaDatiVB holds one column for each position
                            ' whose id matched a Case and whose Add succeeded, in position order.
                            ' For example, with 30 configured positions where two are empty and
                            ' one Add fails, the grid ends up with 27 columns.
                            Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataCreazione_internal)

                        Catch exColumns As Exception

                        End Try

                End Select
            End If

        Next
    End Sub

#End Region

End Class
