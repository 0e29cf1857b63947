' Rebuilds the column header of the hardware grid GrigliaDatiVB from the saved layout in
' TabellaHardware_internal, overriding the routine of the same name in
' FormElencoHardwareEreditatoGenerico. AggiungiTestataTabellaHardware first clears the grid's
' columns. It then walks the ordinal slots of ColonnaPerOrdine from PRIMA_COLONNA to
' ULTIMA_COLONNA, and for each filled slot a Select Case on its IndiceColonna picks the column
' class, value type, format string and alignment. Header text, Name and visibility come from the
' slot itself, except that ConfigurazioneLanleRix_internal equal to 1 forces a fixed set of eight
' columns hidden. Each column built is appended to the grid and also stored in its own _internal
' field of the form, and its Tag carries the IndiceColonna so other code can recognise it. Calling
' the method again discards the previous columns and builds a fresh set.
Partial Public Class FormElencoHardwareEreditato350
    Inherits FormElencoHardwareEreditatoGenerico

#Region "ROUTINE SUDDIVISIONE COLONNE"

#Region "Routine riempimento tabella Hardware"

    ''' <summary>
    ''' Aggiunge le colonne alla tabella sulla base delle impostazioni della classe. 
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaHardware()

        ' *********************************************************************************************
        'routine che SUDDIVIDE le COLONNE della GRIGLIA (intestazione)
        ' *********************************************************************************************
        GrigliaDatiVB.Columns.Clear()
        ' Positions run from PRIMA_COLONNA to ULTIMA_COLONNA inclusive, and each column built
        ' is appended at the end. The grid's left-to-right order is therefore the saved order
        ' of ColonnaPerOrdine with empty slots closed up. For example, if the first three
        ' positions hold area, nothing and serial number, the grid shows area first and serial
        ' number second. The Clear above runs before this loop, so a rebuild never piles a
        ' second set of columns on top of the old ones.
        For IndiceColonnaOrdinale As IndiceColonnaTabellaHardware = TabellaHardware_internal.PRIMA_COLONNA To TabellaHardware_internal.ULTIMA_COLONNA
            ' A position with no entry is skipped, so the grid can end up with fewer columns
            ' than there are positions. Grid column indexes then stop matching ordinal
            ' positions, and a column has to be found by Name or Tag rather than by its
            ' ordinal.
            If TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale) IsNot Nothing Then
                ' Only the indexes listed in the Cases below produce a column. An
                ' IndiceColonna with no matching Case adds nothing and leaves no gap. If two
                ' positions carry the same IndiceColonna, two separate columns are added and
                ' the form field ends up pointing at the later one.
                Select Case TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                    ' DESCRIZIONE_ORGANIZZAZIONE uses
                    ' ImageControls.DataGridViewImageAndTextColumn, like the other
                    ' lookup-description cases. It is the only column built with a bold font.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE
                        ' The field keeps the column built in the latest pass. If a later
                        ' rebuild leaves this index out of the saved order, Clear has taken
                        ' the old column out of GrigliaDatiVB.Columns but the field still
                        ' refers to it. Code reading the field cannot assume the column is in
                        ' the grid. The same applies to every column field assigned below.
                        ColonnaDescrizioneOrganizzazione_internal = New ImageControls.DataGridViewImageAndTextColumn
                        ' Tag holds the IndiceColonna value. It is the one setting that
                        ' identifies the logical column no matter where the user placed it,
                        ' what header it shows or what name it was saved under. Keep this line
                        ' whenever a Case is copied to add a new column.
                        ColonnaDescrizioneOrganizzazione_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' "".GetType is the String type, the same as GetType(String). It
                        ' marks the cells as text for formatting.
                        ColonnaDescrizioneOrganizzazione_internal.ValueType = "".GetType
                        ' Or-ing the grid font's style with Bold keeps whatever style the grid
                        ' font already has and adds bold, so an italic grid font gives bold
                        ' italic here. This organisation column is the only one in the loop
                        ' that is made bold.
                        ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ' An empty Format applies no format string, so the value is shown as
                        ' its plain text.
                        ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Format = ""
                        ' Middle is the vertical placement and Left the horizontal one, so in a
                        ' row taller than one line the organisation text sits halfway down against
                        ' the left edge.
                        ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' The header text is taken from IntestazioneColonna as saved and not
                        ' derived from the index, so two different columns can end up showing
                        ' the same header.
                        ColonnaDescrizioneOrganizzazione_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ' Name is the upper-cased NomeColonna, so "Sede" becomes "SEDE". Code
                        ' that looks a column up by name has to use the upper-case form or
                        ' compare without regard to case.
                        ColonnaDescrizioneOrganizzazione_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Visible comes from the saved SwMostraColonna flag. A hidden column
                        ' is still created and added, so it keeps its place in the order and
                        ' can still be found by Name or Tag.
                        ColonnaDescrizioneOrganizzazione_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ' NotSet makes the column follow the grid's AutoSizeColumnsMode
                        ' instead of sizing itself.
                        ColonnaDescrizioneOrganizzazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic lets a click on the header sort the grid by this column.
                        ColonnaDescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        ' Every property is set before this Try, so the column enters the grid
                        ' already carrying its Tag, Name, SortMode and visibility. Only the Add
                        ' call itself is guarded.
                        Try
                            ' If Add throws, the empty Catch drops this one column and the
                            ' loop goes on with the next position. For example, a column with
                            ' SortMode Automatic cannot go into a grid whose SelectionMode is
                            ' FullColumnSelect, and DataGridView raises
                            ' InvalidOperationException in that case. The grid then lacks the
                            ' column and no message is shown, while the form field still
                            ' refers to the column that was not added. Every Add below behaves
                            ' the same way.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_AREA is an image-and-text column with a String value and the
                    ' grid's own font style.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA
                        ' Assigning a new object here drops the form's reference to the area
                        ' column from the previous build. That older column had already left the
                        ' grid through the Clear at the top of the method.
                        ColonnaDescrizioneArea_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneArea_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' With String as ValueType, a value typed into an edited area cell is kept
                        ' as the text entered and is not parsed into a number or date.
                        ColonnaDescrizioneArea_internal.ValueType = "".GetType
                        ' FontStyle.Regular is 0, so Style Or Regular is simply the grid
                        ' font's own style. These columns copy the grid font as it is and do
                        ' not strip bold or italic from it. A bold grid font therefore makes
                        ' every column bold, and the organisation column then looks no
                        ' different from the rest.
                        ColonnaDescrizioneArea_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The description, text and Boolean columns in this method all leave
                        ' Format empty. Only the date columns and the numeric ones set a format
                        ' string.
                        ColonnaDescrizioneArea_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneArea_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' An empty or missing IntestazioneColonna leaves the header cell blank,
                        ' but the column is still added and still takes up its width.
                        ColonnaDescrizioneArea_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ' Two slots whose NomeColonna differ only in case, such as Area and AREA,
                        ' end up with the same Name after upper-casing, so the name alone no
                        ' longer tells them apart. The Tag still does.
                        ColonnaDescrizioneArea_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' The area column has no configuration override: the saved SwMostraColonna
                        ' alone decides whether it shows.
                        ColonnaDescrizioneArea_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ' NotSet hands the width to GrigliaDatiVB.AutoSizeColumnsMode, which this
                        ' method never sets, so the width the area column gets depends on how the
                        ' grid is configured elsewhere.
                        ColonnaDescrizioneArea_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' With Automatic mode the grid also draws a sort glyph in this header
                        ' after a click, and a second click reverses the order.
                        ColonnaDescrizioneArea_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' Add appends at the end of Columns, so the area column's index equals
                            ' the number of columns successfully added before it in this pass, not
                            ' its ordinal slot.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_SITO is built exactly like DESCRIZIONE_AREA: image-and-text,
                    ' String, left-aligned.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_SITO
                        ' The site column is built in the same steps as the area column, and only
                        ' the field and the slot it reads differ. A style change made to one
                        ' location case and not the others will make these columns look different
                        ' from one another.
                        ColonnaDescrizioneSito_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneSito_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' String here means the grid treats the site value as text for editing and
                        ' formatting, and no parsing to another type takes place.
                        ColonnaDescrizioneSito_internal.ValueType = "".GetType
                        ' A new Font object is made for this column from the grid font as it is
                        ' now. A later change to GrigliaDatiVB.Font does not reach the site cells
                        ' until the header is rebuilt.
                        ColonnaDescrizioneSito_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneSito_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSito_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSito_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ' The saved NomeColonna is upper-cased with UCase, so a slot saved as Sito
                        ' and one saved as sito give the same Name.
                        ColonnaDescrizioneSito_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Visible is set before Add. A hidden site column still counts in
                        ' Columns.Count and still holds its index.
                        ColonnaDescrizioneSito_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneSito_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' A header click on the site column reorders whole rows, so every other
                        ' column moves with it, hidden ones included.
                        ColonnaDescrizioneSito_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' Add raises the grid's ColumnAdded event, so any handler attached to
                            ' it runs once for this column, inside the loop and before the later
                            ' slots are read.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_BUILDING is an image-and-text column with the same settings
                    ' as the other location descriptions.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING
                        ' The building field receives a fresh column object on every build. Code
                        ' that kept the previous object holds a column that is no longer in the
                        ' grid.
                        ColonnaDescrizioneBuilding_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneBuilding_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneBuilding_internal.ValueType = "".GetType
                        ' This font is set on the column's own DefaultCellStyle, so for these
                        ' cells it wins over any font later placed on
                        ' GrigliaDatiVB.DefaultCellStyle.
                        ColonnaDescrizioneBuilding_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneBuilding_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneBuilding_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' The header comes from the saved slot as it stands at this call. A header
                        ' renamed in the saved layout only shows after the next rebuild.
                        ColonnaDescrizioneBuilding_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneBuilding_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' A hidden building column still counts in Columns.Count, so a loop over
                        ' Columns has to check Visible when only the shown columns are wanted.
                        ColonnaDescrizioneBuilding_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneBuilding_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' No comparer is set here, so a header click uses the grid's default sort
                        ' on the building descriptions.
                        ColonnaDescrizioneBuilding_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' If this Add fails, ColonnaDescrizioneBuilding_internal still points
                            ' at the new column, whose DataGridView property stays Nothing. That
                            ' property is one way to tell that the column did not make it into the
                            ' grid.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_PIANO is an image-and-text column with the same settings as
                    ' the other location descriptions.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO
                        ' The floor column follows the same pattern as the other location
                        ' descriptions, with a new object in its own field on each build.
                        ColonnaDescrizionePiano_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizionePiano_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizionePiano_internal.ValueType = "".GetType
                        ColonnaDescrizionePiano_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' Format stays empty, so whatever text the floor cell holds is shown
                        ' unchanged, including numbers written as text.
                        ColonnaDescrizionePiano_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePiano_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' Header text and Name come from two different saved values,
                        ' IntestazioneColonna and NomeColonna, so the floor column can show one
                        ' label while being looked up under another.
                        ColonnaDescrizionePiano_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizionePiano_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizionePiano_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ' No Width is set. When the grid's autosize mode is None, the floor column
                        ' starts at the DataGridViewColumn default of 100 pixels.
                        ColonnaDescrizionePiano_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePiano_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' An exception here leaves the grid one column shorter than the saved
                            ' layout, and every later column sits one index further left.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_ROOM is an image-and-text column with the same settings as
                    ' the other location descriptions.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM
                        ' ColonnaDescrizioneRoom_internal now refers to the object built in this
                        ' pass, whatever it held before.
                        ColonnaDescrizioneRoom_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 23 06 2015
                        ColonnaDescrizioneRoom_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneRoom_internal.ValueType = "".GetType
                        ColonnaDescrizioneRoom_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneRoom_internal.DefaultCellStyle.Format = ""
                        ' Left alignment keeps room descriptions of different lengths lined up at
                        ' their first character.
                        ColonnaDescrizioneRoom_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRoom_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ' UCase works on the whole NomeColonna, so a saved name such as Stanza 1
                        ' becomes STANZA 1, with spaces and digits unchanged.
                        ColonnaDescrizioneRoom_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        'nuova 25-06-2010
                        ColonnaDescrizioneRoom_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ' With NotSet the room column follows the grid-wide sizing. Giving it a
                        ' mode of its own here would override that for this column only.
                        ColonnaDescrizioneRoom_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRoom_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' The room column is appended even when hidden, so its index still
                            ' shifts every column added after it.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_POSTAZIONE is an image-and-text column. The owner's
                    ' workstation has its own separate case,
                    ' DESCRIZIONE_POSTAZIONE_PROPRIETARIO.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE
                        ' The workstation field is filled here, and the owner's workstation case
                        ' writes to a different field. Both columns can therefore exist in one
                        ' build without overwriting each other.
                        ColonnaDescrizionePostazione_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizionePostazione_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizionePostazione_internal.ValueType = "".GetType
                        ColonnaDescrizionePostazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePostazione_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazione_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ' The workstation column's Name is whatever the saved layout says, so the
                        ' same logical column can carry a different Name in another layout. Its
                        ' Tag stays the same.
                        ColonnaDescrizionePostazione_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Unlike the contract and support cases further down, the workstation
                        ' column ignores ConfigurazioneLanleRix_internal.
                        ColonnaDescrizionePostazione_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizionePostazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' The first header click sorts the workstation text ascending, and each
                        ' later click flips the direction.
                        ColonnaDescrizionePostazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' Once added, the column takes the next free index. The Tag, not that
                            ' index, is what identifies it as the workstation column.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_HARDWARE_ESTESA uses the image-and-text column, while
                    ' DESCRIZIONE_HARDWARE further down uses a plain text box column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA
                        ' The extended hardware description gets the ImageControls column class
                        ' and the short one a text box column. Code that handles cells of the two
                        ' must not assume they share a cell type.
                        ColonnaDescrizioneHardwareEstesa_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneHardwareEstesa_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneHardwareEstesa_internal.ValueType = "".GetType
                        ColonnaDescrizioneHardwareEstesa_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneHardwareEstesa_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneHardwareEstesa_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' If the saved layout gives this column and DESCRIZIONE_HARDWARE the same
                        ' label, the headers repeat, and only the Tag tells them apart.
                        ColonnaDescrizioneHardwareEstesa_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneHardwareEstesa_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Visibility comes straight from the saved flag. No configuration rule
                        ' applies to the extended description.
                        ColonnaDescrizioneHardwareEstesa_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneHardwareEstesa_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' The sort compares text character by character, so PC 10 comes before PC
                        ' 9 in ascending order.
                        ColonnaDescrizioneHardwareEstesa_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardwareEstesa_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_TIPO_HARDWARE is an image-and-text column with a String
                    ' value.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE
                        ' The hardware type column uses the same ImageControls column class as the
                        ' other lookup descriptions above.
                        ColonnaDescrizioneTipoHardware_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneTipoHardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneTipoHardware_internal.ValueType = "".GetType
                        ColonnaDescrizioneTipoHardware_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoHardware_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoHardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' The saved header text is used as given. This method does no trimming or
                        ' translation on it.
                        ColonnaDescrizioneTipoHardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ' Name comes from the saved NomeColonna, upper-cased, and is not derived
                        ' from the IndiceColonna, so it need not match the enum name
                        ' DESCRIZIONE_TIPO_HARDWARE.
                        ColonnaDescrizioneTipoHardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneTipoHardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneTipoHardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoHardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' The hardware type column joins the grid at the next index. Its place
                            ' among the visible columns follows the saved ordinal order.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoHardware_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_PRODUTTORE_HARDWARE is an image-and-text column.
                    ' DESCRIZIONE_PRODUTTORE_RILEVATA is a separate text box column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE
                        ' DESCRIZIONE_PRODUTTORE_HARDWARE fills
                        ' ColonnaDescrizioneProduttoreHardware_internal, and
                        ' DESCRIZIONE_PRODUTTORE_RILEVATA fills a different field, so building one
                        ' never overwrites the other.
                        ColonnaDescrizioneProduttoreHardware_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneProduttoreHardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneProduttoreHardware_internal.ValueType = "".GetType
                        ColonnaDescrizioneProduttoreHardware_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneProduttoreHardware_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneProduttoreHardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneProduttoreHardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneProduttoreHardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' A manufacturer column switched off in the saved layout is still created
                        ' here, so its field always refers to this build's object whenever the
                        ' slot exists.
                        ColonnaDescrizioneProduttoreHardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneProduttoreHardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneProduttoreHardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreHardware_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_MODELLO_HARDWARE is an image-and-text column.
                    ' DESCRIZIONE_MODELLO_RILEVATA is a separate text box column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE
                        ' The model follows the same split as the manufacturer: an ImageControls
                        ' column here, and a text box column for the detected model further down.
                        ColonnaDescrizioneModelloHardware_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneModelloHardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneModelloHardware_internal.ValueType = "".GetType
                        ColonnaDescrizioneModelloHardware_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneModelloHardware_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneModelloHardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneModelloHardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ' Upper-casing applies only to Name. HeaderText keeps the case the layout
                        ' saved, so the header can read Modello while the Name is MODELLO.
                        ColonnaDescrizioneModelloHardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneModelloHardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneModelloHardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneModelloHardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloHardware_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_CENTRO_COSTO is the first of three cost centre levels. All
                    ' three are image-and-text String columns.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO
                        ' The three cost centre levels are independent cases. The layout can show
                        ' any one of them without the others, and their order in the grid follows
                        ' the saved slots, not the level number.
                        ColonnaDescrizioneCentroCosto_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneCentroCosto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneCentroCosto_internal.ValueType = "".GetType
                        ColonnaDescrizioneCentroCosto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCentroCosto_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroCosto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneCentroCosto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' No configuration rule hides the cost centre levels; only their saved
                        ' flags do.
                        ColonnaDescrizioneCentroCosto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneCentroCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_CENTRO_SUB_COSTO is the second cost centre level, with the
                    ' same settings as the first.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO
                        ' The second level is written to
                        ' ColonnaDescrizioneCentroSubCosto_internal, and nothing here links it to
                        ' the first level's column.
                        ColonnaDescrizioneCentroSubCosto_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneCentroSubCosto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneCentroSubCosto_internal.ValueType = "".GetType
                        ColonnaDescrizioneCentroSubCosto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCentroSubCosto_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroSubCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' Each level reads its own header from its slot, so the saved layout
                        ' decides how the three levels are labelled.
                        ColonnaDescrizioneCentroSubCosto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneCentroSubCosto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneCentroSubCosto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneCentroSubCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroSubCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_CENTRO_SUB_SUB_COSTO is the third cost centre level, with
                    ' the same settings as the first.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                        ' The third level gets its own field and column object, built only when
                        ' its IndiceColonna appears in a slot.
                        ColonnaDescrizioneCentroSubSubCosto_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneCentroSubSubCosto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneCentroSubSubCosto_internal.ValueType = "".GetType
                        ColonnaDescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroSubSubCosto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ' Upper-casing here matches every other Name built in this method, since
                        ' all of them go through UCase.
                        ColonnaDescrizioneCentroSubSubCosto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneCentroSubSubCosto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneCentroSubSubCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroSubSubCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_CONTRATTO is an image-and-text column. Its visibility also
                    ' depends on ConfigurazioneLanleRix.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO
                        ' The contract column is the first case whose visibility also depends on
                        ' ConfigurazioneLanleRix_internal.
                        ColonnaDescrizioneContratto_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneContratto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneContratto_internal.ValueType = "".GetType
                        ColonnaDescrizioneContratto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneContratto_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneContratto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneContratto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ' Name and header are set the same way whether or not the configuration
                        ' hides the column, so hiding it changes nothing else about the column.
                        ColonnaDescrizioneContratto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' ConfigurazioneLanleRix equal to 1 hides this column whatever the
                        ' user saved. Any other value, 0 included, follows SwMostraColonna.
                        ' The column is still built and added in both cases, so it keeps its
                        ' slot in the saved order and can still be found by Name or Tag. The
                        ' same rule is repeated for DESCRIZIONE_PRIORITA,
                        ' DESCRIZIONE_COPERTURA, DESCRIZIONE_GRUPPO_SUPPORTO,
                        ' ATTIVA_ASSISTENZA, DESCRIZIONE_FORNITORE_SUPPORTO and both
                        ' DESCRIZIONE_TIPO_GRUPPO_SUPPORTO cases, so a change to the rule has
                        ' to be made in all eight places.
                        If ConfigurazioneLanleRix_internal <> 1 Then
                            ' With the configuration at 0 and SwMostraColonna True, the contract
                            ' column shows. At 0 with the flag False it is hidden, just as a
                            ' column with no rule would be.
                            ColonnaDescrizioneContratto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ' Visible is forced to False here. A user who has ticked this
                            ' column in the saved settings still does not see it while the
                            ' configuration is 1.
                            ColonnaDescrizioneContratto_internal.Visible = False
                        End If
                        ' Sizing and sorting are set even when the column is forced hidden, so
                        ' showing it later from code only needs Visible to change.
                        ColonnaDescrizioneContratto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneContratto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_PRIORITA follows the same ConfigurazioneLanleRix rule as
                    ' DESCRIZIONE_CONTRATTO.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA
                        ' The priority field gets a new ImageControls column on each build, even
                        ' when the configuration will hide it.
                        ColonnaDescrizionePriorità_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizionePriorità_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizionePriorità_internal.ValueType = "".GetType
                        ColonnaDescrizionePriorità_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePriorità_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePriorità_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePriorità_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizionePriorità_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Under configuration 1 the saved flag is ignored and the column stays
                        ' hidden.
                        If ConfigurazioneLanleRix_internal <> 1 Then
                            ' For any configuration value other than 1, such as 2, the saved flag
                            ' passes through unchanged.
                            ColonnaDescrizionePriorità_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ' Forcing False here leaves the saved SwMostraColonna untouched, so
                            ' the user's choice comes back once the configuration changes and the
                            ' header is rebuilt.
                            ColonnaDescrizionePriorità_internal.Visible = False
                        End If
                        ColonnaDescrizionePriorità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePriorità_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_COPERTURA follows the same ConfigurazioneLanleRix rule as
                    ' DESCRIZIONE_CONTRATTO.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA
                        ' The coverage column is built and styled like the priority one and goes
                        ' through the same configuration check.
                        ColonnaDescrizioneCopertura_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneCopertura_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneCopertura_internal.ValueType = "".GetType
                        ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCopertura_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneCopertura_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Under configuration 1 this column is hidden regardless of
                        ' SwMostraColonna.
                        If ConfigurazioneLanleRix_internal <> 1 Then
                            ColonnaDescrizioneCopertura_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ColonnaDescrizioneCopertura_internal.Visible = False
                        End If
                        ColonnaDescrizioneCopertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCopertura_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_FORNITORE_ACQUISTO is not subject to the
                    ' ConfigurazioneLanleRix rule and always follows SwMostraColonna, unlike
                    ' DESCRIZIONE_FORNITORE_SUPPORTO.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO
                        ' The purchase supplier is written to
                        ' ColonnaDescrizioneFornitoreAcquisto_internal. The support supplier case
                        ' further down fills a separate field.
                        ColonnaDescrizioneFornitoreAcquisto_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneFornitoreAcquisto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneFornitoreAcquisto_internal.ValueType = "".GetType
                        ColonnaDescrizioneFornitoreAcquisto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFornitoreAcquisto_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFornitoreAcquisto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFornitoreAcquisto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneFornitoreAcquisto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneFornitoreAcquisto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneFornitoreAcquisto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFornitoreAcquisto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreAcquisto_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_GRUPPO_SUPPORTO follows the same ConfigurazioneLanleRix rule
                    ' as DESCRIZIONE_CONTRATTO.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO
                        ' The support group column is built like the other lookup descriptions and
                        ' then goes through the configuration check.
                        ColonnaDescrizioneGruppoSupporto_internal = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneGruppoSupporto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneGruppoSupporto_internal.ValueType = "".GetType
                        ColonnaDescrizioneGruppoSupporto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneGruppoSupporto_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneGruppoSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneGruppoSupporto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneGruppoSupporto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Under configuration 1 this column is hidden regardless of
                        ' SwMostraColonna.
                        If ConfigurazioneLanleRix_internal <> 1 Then
                            ColonnaDescrizioneGruppoSupporto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ColonnaDescrizioneGruppoSupporto_internal.Visible = False
                        End If
                        ColonnaDescrizioneGruppoSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneGruppoSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto_internal)
                        Catch ex As Exception

                        End Try

                    ' From here on, apart from the flag and owner-workstation descriptions and
                    ' the support cases, the columns are plain DataGridViewTextBoxColumn.
                    Case IndiceColonnaTabellaHardware.NUMERO_BOLLA
                        ' From here on the column class is DataGridViewTextBoxColumn, so these
                        ' cells are plain text box cells.
                        ColonnaNumeroBolla_internal = New DataGridViewTextBoxColumn
                        ' The Tag is the boxed IndiceColonnaTabellaHardware value. Code reading it
                        ' back has to cast it, for example with CType(colonna.Tag,
                        ' IndiceColonnaTabellaHardware), before comparing it with an enum member.
                        ColonnaNumeroBolla_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' The NUMERO_BOLLA value is typed as String, so 007 keeps its leading
                        ' zeros and 12 sorts before 9.
                        ColonnaNumeroBolla_internal.ValueType = "".GetType
                        ColonnaNumeroBolla_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNumeroBolla_internal.DefaultCellStyle.Format = ""
                        ColonnaNumeroBolla_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNumeroBolla_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNumeroBolla_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNumeroBolla_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNumeroBolla_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroBolla_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNumeroBolla_internal)
                        Catch ex As Exception

                        End Try

                    ' DATA_BOLLA is a DateTime column using the shared short date-time format,
                    ' right-aligned.
                    Case IndiceColonnaTabellaHardware.DATA_BOLLA
                        ' This is the first date column: a text box column that reads as a date
                        ' because of the ValueType, format and right alignment set below.
                        ColonnaDataBolla_internal = New DataGridViewTextBoxColumn
                        ' The Tag is what lets code tell DATA_BOLLA apart from the other date
                        ' columns, which share identical settings.
                        ColonnaDataBolla_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' Now.GetType is the DateTime type, so the cell value goes through the
                        ' date format below instead of being shown as raw text.
                        ColonnaDataBolla_internal.ValueType = Now.GetType
                        ColonnaDataBolla_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The format string is read from ChiaviRegistro.FormatoDataOraBreve at
                        ' the moment the columns are built and stored in the style. A later
                        ' change to that value only shows once the columns are built again.
                        ColonnaDataBolla_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ' Dates and numbers are right-aligned, text is left-aligned, and the
                        ' Boolean columns are centred.
                        ColonnaDataBolla_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataBolla_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataBolla_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataBolla_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataBolla_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' When the cells hold DateTime values, a header click sorts them by time,
                        ' so the earlier date comes first ascending whatever the display format
                        ' looks like.
                        ColonnaDataBolla_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataBolla_internal)
                        Catch ex As Exception

                        End Try

                    ' DATA_DECORRENZA_GARANZIA has the same DateTime settings as DATA_BOLLA.
                    Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA
                        ' DATA_DECORRENZA_GARANZIA is also a text box column with no date picker
                        ' cell. Editing, where allowed, means typing the date as text that the
                        ' grid then parses into a DateTime.
                        ColonnaDataDecorrenzaGaranzia_internal = New DataGridViewTextBoxColumn
                        ColonnaDataDecorrenzaGaranzia_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataDecorrenzaGaranzia_internal.ValueType = Now.GetType
                        ColonnaDataDecorrenzaGaranzia_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' A cell holding DBNull or Nothing shows the style's NullValue, an empty
                        ' string unless it is set elsewhere. A missing date therefore shows as a
                        ' blank cell, not as a formatted minimum date.
                        ColonnaDataDecorrenzaGaranzia_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataDecorrenzaGaranzia_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataDecorrenzaGaranzia_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataDecorrenzaGaranzia_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataDecorrenzaGaranzia_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataDecorrenzaGaranzia_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataDecorrenzaGaranzia_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataDecorrenzaGaranzia_internal)
                        Catch ex As Exception

                        End Try

                    ' DURATA_GARANZIA_MESI is a whole number shown with group separators and
                    ' right-aligned.
                    Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI
                        ' DURATA_GARANZIA_MESI and VELOCITA_CPU are the two Short columns in this
                        ' method.
                        ColonnaDurataGaranziaMesi_internal = New DataGridViewTextBoxColumn
                        ColonnaDurataGaranziaMesi_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' Short holds -32,768 to 32,767 months. With "#,##0", 36 shows as "36"
                        ' and 1200 as "1,200" under a culture whose group separator is a
                        ' comma. The separator comes from the cell style's culture, not from
                        ' this string.
                        ColonnaDurataGaranziaMesi_internal.ValueType = New Short().GetType
                        ColonnaDurataGaranziaMesi_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' "#,##0" shows whole numbers with group separators and no decimals. A
                        ' value of 0 shows as "0", not as an empty cell.
                        ColonnaDurataGaranziaMesi_internal.DefaultCellStyle.Format = "#,##0"
                        ColonnaDurataGaranziaMesi_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDurataGaranziaMesi_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDurataGaranziaMesi_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDurataGaranziaMesi_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDurataGaranziaMesi_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' A Short column sorts numerically when its cells hold numbers, so 6 comes
                        ' before 12, where text would put 12 first.
                        ColonnaDurataGaranziaMesi_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' If an edited value does not fit a Short, such as 40000, parsing
                            ' fails when the edit is committed, and the grid raises its DataError
                            ' event instead of storing the value.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDurataGaranziaMesi_internal)
                        Catch ex As Exception

                        End Try

                    ' DATA_SCADENZA_GARANZIA has the same DateTime settings as DATA_BOLLA.
                    Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA
                        ' DATA_SCADENZA_GARANZIA is a column separate from
                        ' DATA_DECORRENZA_GARANZIA and DURATA_GARANZIA_MESI. This method builds
                        ' the three columns without relating their values.
                        ColonnaDataScadenzaGaranzia_internal = New DataGridViewTextBoxColumn
                        ColonnaDataScadenzaGaranzia_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataScadenzaGaranzia_internal.ValueType = Now.GetType
                        ColonnaDataScadenzaGaranzia_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The format string is read again for each date column. All the date
                        ' columns built in one pass share whatever value FormatoDataOraBreve held
                        ' when the pass ran.
                        ColonnaDataScadenzaGaranzia_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataScadenzaGaranzia_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataScadenzaGaranzia_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataScadenzaGaranzia_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataScadenzaGaranzia_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataScadenzaGaranzia_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataScadenzaGaranzia_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaGaranzia_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_HARDWARE is a plain text box column, unlike
                    ' DESCRIZIONE_HARDWARE_ESTESA.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE
                        ColonnaDescrizioneHardware_internal = New DataGridViewTextBoxColumn
                        ColonnaDescrizioneHardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneHardware_internal.ValueType = "".GetType
                        ColonnaDescrizioneHardware_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneHardware_internal.DefaultCellStyle.Format = ""
                        ' Left alignment here is the same as on every other String column in this
                        ' method.
                        ColonnaDescrizioneHardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneHardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneHardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneHardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneHardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneHardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware_internal)
                        Catch ex As Exception

                        End Try

                    ' DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO is a DateTime column in the shared
                    ' short date-time format.
                    Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                        ' DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO shares part of its name with the
                        ' Boolean ATTIVA_AGGIORNAMENTO_AUTOMATICO below, but the two are built
                        ' independently, and either can appear without the other.
                        ColonnaDataUltimoAggiornamentoAutomatico_internal = New DataGridViewTextBoxColumn
                        ColonnaDataUltimoAggiornamentoAutomatico_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataUltimoAggiornamentoAutomatico_internal.ValueType = Now.GetType
                        ColonnaDataUltimoAggiornamentoAutomatico_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataUltimoAggiornamentoAutomatico_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataUltimoAggiornamentoAutomatico_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataUltimoAggiornamentoAutomatico_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataUltimoAggiornamentoAutomatico_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataUltimoAggiornamentoAutomatico_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataUltimoAggiornamentoAutomatico_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataUltimoAggiornamentoAutomatico_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataUltimoAggiornamentoAutomatico_internal)
                        Catch ex As Exception

                        End Try

                    ' ATTIVA_AGGIORNAMENTO_AUTOMATICO is a Boolean shown as text and centred.
                    Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                        ' ATTIVA_AGGIORNAMENTO_AUTOMATICO is the first of the Boolean columns,
                        ' built as a text box column and not as a check box column.
                        ColonnaAttivaAggiornamentoAutomatico_internal = New DataGridViewTextBoxColumn
                        ColonnaAttivaAggiornamentoAutomatico_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' A Boolean held in a text box column is displayed as the text True or
                        ' False, centred, not as a check box. Turning it into a check box
                        ' means changing the column class, not this ValueType.
                        ColonnaAttivaAggiornamentoAutomatico_internal.ValueType = New Boolean().GetType
                        ColonnaAttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' With Format empty, a True value goes through its string conversion and
                        ' reads True, the same under every culture.
                        ColonnaAttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Format = ""
                        ' The four Boolean columns in this method all use MiddleCenter, which
                        ' suits the short True or False text.
                        ColonnaAttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaAttivaAggiornamentoAutomatico_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaAttivaAggiornamentoAutomatico_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaAttivaAggiornamentoAutomatico_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaAttivaAggiornamentoAutomatico_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' When the cells hold Boolean values, sorting ascending puts False rows
                        ' before True rows, because False compares lower.
                        ColonnaAttivaAggiornamentoAutomatico_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaAttivaAggiornamentoAutomatico_internal)
                        Catch ex As Exception

                        End Try


                    ' ATTIVA_ASSISTENZA is a Boolean shown as text. It is the only Boolean
                    ' column that the ConfigurazioneLanleRix rule hides.
                    Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA
                        ' ATTIVA_ASSISTENZA is a Boolean text box column that also goes through
                        ' the configuration check.
                        ColonnaAttivaAssistenza_internal = New DataGridViewTextBoxColumn
                        ColonnaAttivaAssistenza_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaAttivaAssistenza_internal.ValueType = New Boolean().GetType
                        ColonnaAttivaAssistenza_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaAttivaAssistenza_internal.DefaultCellStyle.Format = ""
                        ColonnaAttivaAssistenza_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaAttivaAssistenza_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaAttivaAssistenza_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Under configuration 1 this Boolean column is hidden whatever the
                        ' user saved.
                        If ConfigurazioneLanleRix_internal <> 1 Then
                            ColonnaAttivaAssistenza_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ' Hiding works only through Visible. The column keeps its Boolean type
                            ' and centred style, so showing it later needs no other change.
                            ColonnaAttivaAssistenza_internal.Visible = False
                        End If
                        ColonnaAttivaAssistenza_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaAttivaAssistenza_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaAttivaAssistenza_internal)
                        Catch ex As Exception

                        End Try

                    ' NOME_NETBIOS is a String column, left-aligned.
                    Case IndiceColonnaTabellaHardware.NOME_NETBIOS
                        ' NOME_NETBIOS is a String text box column with the standard left
                        ' alignment.
                        ColonnaNomeNetBIOS_internal = New DataGridViewTextBoxColumn
                        ColonnaNomeNetBIOS_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNomeNetBIOS_internal.ValueType = "".GetType
                        ColonnaNomeNetBIOS_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeNetBIOS_internal.DefaultCellStyle.Format = ""
                        ColonnaNomeNetBIOS_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeNetBIOS_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNomeNetBIOS_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        'nuova 25-06-2010
                        ColonnaNomeNetBIOS_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNomeNetBIOS_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeNetBIOS_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNomeNetBIOS_internal)
                        Catch ex As Exception

                        End Try

                    ' DATA_ULTIMA_LOGIN is a DateTime column in the shared short date-time
                    ' format.
                    Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN
                        ' DATA_ULTIMA_LOGIN gets the same DateTime settings as the other date
                        ' columns; only its field and Tag differ.
                        ColonnaDataUltimaLogin_internal = New DataGridViewTextBoxColumn
                        ColonnaDataUltimaLogin_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataUltimaLogin_internal.ValueType = Now.GetType
                        ColonnaDataUltimaLogin_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataUltimaLogin_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ' Right alignment lines dates up on their last character, so formatted
                        ' dates of equal length form neat columns.
                        ColonnaDataUltimaLogin_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataUltimaLogin_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataUltimaLogin_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataUltimaLogin_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataUltimaLogin_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataUltimaLogin_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataUltimaLogin_internal)
                        Catch ex As Exception

                        End Try

                    ' LOGIN_UTENTE is a String column. NOME_UTENTE is a separate column.
                    Case IndiceColonnaTabellaHardware.LOGIN_UTENTE
                        ' LOGIN_UTENTE goes into ColonnaLoginUtente_internal. NOME_UTENTE below
                        ' has its own field and column.
                        ColonnaLoginUtente_internal = New DataGridViewTextBoxColumn
                        ColonnaLoginUtente_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaLoginUtente_internal.ValueType = "".GetType
                        ColonnaLoginUtente_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginUtente_internal.DefaultCellStyle.Format = ""
                        ColonnaLoginUtente_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginUtente_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ' Upper-casing only changes the column Name. The login values in the cells
                        ' keep their own case.
                        ColonnaLoginUtente_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaLoginUtente_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaLoginUtente_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginUtente_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaLoginUtente_internal)
                        Catch ex As Exception

                        End Try


                    ' NOME_UTENTE is a String column, left-aligned.
                    Case IndiceColonnaTabellaHardware.NOME_UTENTE
                        ColonnaNomeUtente_internal = New DataGridViewTextBoxColumn
                        ColonnaNomeUtente_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' String typing means the user name is shown and sorted exactly as the
                        ' cell text, with no formatting step.
                        ColonnaNomeUtente_internal.ValueType = "".GetType
                        ColonnaNomeUtente_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeUtente_internal.DefaultCellStyle.Format = ""
                        ColonnaNomeUtente_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeUtente_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNomeUtente_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        'nuova 25-06-2010
                        ColonnaNomeUtente_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNomeUtente_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeUtente_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNomeUtente_internal)
                        Catch ex As Exception

                        End Try

                    ' DOMINIO_WORKGROUP is a String column, left-aligned.
                    Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP
                        ' DOMINIO_WORKGROUP is a String column with the standard text settings.
                        ColonnaDominioWorkgroup_internal = New DataGridViewTextBoxColumn
                        ColonnaDominioWorkgroup_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDominioWorkgroup_internal.ValueType = "".GetType
                        ColonnaDominioWorkgroup_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDominioWorkgroup_internal.DefaultCellStyle.Format = ""
                        ColonnaDominioWorkgroup_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDominioWorkgroup_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDominioWorkgroup_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDominioWorkgroup_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDominioWorkgroup_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDominioWorkgroup_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDominioWorkgroup_internal)
                        Catch ex As Exception

                        End Try

                    ' NOME_SISTEMA_OPERATIVO is a String column. The version, service pack and
                    ' language of the operating system are separate columns.
                    Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO
                        ' NOME_SISTEMA_OPERATIVO starts the four operating system columns. Each
                        ' has its own field and slot, so the layout can show them in any order.
                        ColonnaNomeSistemaOperativo_internal = New DataGridViewTextBoxColumn
                        ColonnaNomeSistemaOperativo_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNomeSistemaOperativo_internal.ValueType = "".GetType
                        ColonnaNomeSistemaOperativo_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeSistemaOperativo_internal.DefaultCellStyle.Format = ""
                        ColonnaNomeSistemaOperativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeSistemaOperativo_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNomeSistemaOperativo_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNomeSistemaOperativo_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNomeSistemaOperativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeSistemaOperativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNomeSistemaOperativo_internal)
                        Catch ex As Exception

                        End Try

                    ' VERSIONE_SISTEMA_OPERATIVO is typed as String, so sorting on it compares
                    ' text and not version numbers.
                    Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO
                        ' VERSIONE_SISTEMA_OPERATIVO is a text box column whose value is never
                        ' parsed as a version.
                        ColonnaVersioneSistemaOperativo_internal = New DataGridViewTextBoxColumn
                        ColonnaVersioneSistemaOperativo_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaVersioneSistemaOperativo_internal.ValueType = "".GetType
                        ColonnaVersioneSistemaOperativo_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaVersioneSistemaOperativo_internal.DefaultCellStyle.Format = ""
                        ColonnaVersioneSistemaOperativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaVersioneSistemaOperativo_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaVersioneSistemaOperativo_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaVersioneSistemaOperativo_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaVersioneSistemaOperativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' As text, 10.0.19045 sorts before 6.1.7601 in ascending order, because 1
                        ' is lower than 6.
                        ColonnaVersioneSistemaOperativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaVersioneSistemaOperativo_internal)
                        Catch ex As Exception

                        End Try


                    ' SERVICE_PACK_SISTEMA_OPERATIVO is a String column.
                    Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO
                        ' SERVICE_PACK_SISTEMA_OPERATIVO is kept as text, so an empty cell and a
                        ' cell reading 0 are different values.
                        ColonnaServicePackSistemaOperativo_internal = New DataGridViewTextBoxColumn
                        ColonnaServicePackSistemaOperativo_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaServicePackSistemaOperativo_internal.ValueType = "".GetType
                        ColonnaServicePackSistemaOperativo_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaServicePackSistemaOperativo_internal.DefaultCellStyle.Format = ""
                        ColonnaServicePackSistemaOperativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaServicePackSistemaOperativo_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaServicePackSistemaOperativo_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaServicePackSistemaOperativo_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaServicePackSistemaOperativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaServicePackSistemaOperativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaServicePackSistemaOperativo_internal)
                        Catch ex As Exception

                        End Try


                    ' LINGUA_SISTEMA_OPERATIVO is a String column.
                    Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO
                        ' LINGUA_SISTEMA_OPERATIVO is a String column with left alignment and no
                        ' format.
                        ColonnaLinguaSistemaOperativo_internal = New DataGridViewTextBoxColumn
                        ColonnaLinguaSistemaOperativo_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaLinguaSistemaOperativo_internal.ValueType = "".GetType
                        ColonnaLinguaSistemaOperativo_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLinguaSistemaOperativo_internal.DefaultCellStyle.Format = ""
                        ColonnaLinguaSistemaOperativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLinguaSistemaOperativo_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaLinguaSistemaOperativo_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaLinguaSistemaOperativo_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaLinguaSistemaOperativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLinguaSistemaOperativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaLinguaSistemaOperativo_internal)
                        Catch ex As Exception

                        End Try


                    ' RAM is a Long column, right-aligned and grouped.
                    Case IndiceColonnaTabellaHardware.RAM
                        ' RAM is the only Long column in this method.
                        ColonnaRAM_internal = New DataGridViewTextBoxColumn
                        ColonnaRAM_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' Long is a 64-bit integer, so values beyond the Integer range still
                        ' fit. "#,##0" shows 16384 as "16,384" with a comma separator and
                        ' never shows decimals.
                        ColonnaRAM_internal.ValueType = New Long().GetType
                        ColonnaRAM_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' If a cell holds a fractional number rather than a Long, "#,##0" rounds
                        ' it, so 1.6 would show as 2.
                        ColonnaRAM_internal.DefaultCellStyle.Format = "#,##0"
                        ColonnaRAM_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaRAM_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaRAM_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaRAM_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaRAM_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Numeric sorting applies when the cells hold Long values, so 4096 sorts
                        ' before 16384. Held as text, the order would be reversed.
                        ColonnaRAM_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaRAM_internal)
                        Catch ex As Exception

                        End Try


                    ' TIPO_CPU is a String column, left-aligned.
                    Case IndiceColonnaTabellaHardware.TIPO_CPU
                        ' TIPO_CPU is a String column, so the processor type is shown as the text
                        ' the cell holds.
                        ColonnaTipoCPU_internal = New DataGridViewTextBoxColumn
                        ColonnaTipoCPU_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaTipoCPU_internal.ValueType = "".GetType
                        ColonnaTipoCPU_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaTipoCPU_internal.DefaultCellStyle.Format = ""
                        ColonnaTipoCPU_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTipoCPU_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaTipoCPU_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaTipoCPU_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaTipoCPU_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTipoCPU_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaTipoCPU_internal)
                        Catch ex As Exception

                        End Try


                    ' NUMERO_CPU is a Byte column, right-aligned and grouped.
                    Case IndiceColonnaTabellaHardware.NUMERO_CPU
                        ' NUMERO_CPU is the first of the three Byte columns; NUMERO_CORE and
                        ' NUMERO_VCPU are the other two.
                        ColonnaNumeroCPU_internal = New DataGridViewTextBoxColumn
                        ColonnaNumeroCPU_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' Byte limits the value to the range 0 to 255. NUMERO_CORE and
                        ' NUMERO_VCPU use the same type and the same "#,##0" format.
                        ColonnaNumeroCPU_internal.ValueType = New Byte().GetType
                        ColonnaNumeroCPU_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' With Byte values the largest possible cell is 255, so "#,##0" never gets
                        ' to insert a group separator in this column.
                        ColonnaNumeroCPU_internal.DefaultCellStyle.Format = "#,##0"
                        ColonnaNumeroCPU_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroCPU_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNumeroCPU_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNumeroCPU_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNumeroCPU_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroCPU_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' An edited value such as 300 cannot be parsed into a Byte, so the
                            ' grid raises its DataError event instead of storing it.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU_internal)
                        Catch ex As Exception

                        End Try

                    ' VELOCITA_CPU is a Short column, right-aligned and grouped.
                    Case IndiceColonnaTabellaHardware.VELOCITA_CPU
                        ' VELOCITA_CPU is the second Short column, alongside DURATA_GARANZIA_MESI.
                        ColonnaVelocitàCPU_internal = New DataGridViewTextBoxColumn
                        ColonnaVelocitàCPU_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' Short caps the value at 32,767. Under "#,##0", 2400 shows as "2,400"
                        ' where the comma is the group separator.
                        ColonnaVelocitàCPU_internal.ValueType = New Short().GetType
                        ColonnaVelocitàCPU_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaVelocitàCPU_internal.DefaultCellStyle.Format = "#,##0"
                        ColonnaVelocitàCPU_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaVelocitàCPU_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaVelocitàCPU_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaVelocitàCPU_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaVelocitàCPU_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaVelocitàCPU_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU_internal)
                        Catch ex As Exception

                        End Try

                    ' MATRICOLA is the stored value. MATRICOLA_RILEVATA is a separate column.
                    Case IndiceColonnaTabellaHardware.MATRICOLA
                        ' MATRICOLA goes into ColonnaMatricola_internal and MATRICOLA_RILEVATA
                        ' into ColonnaMatricolaRilevata_internal, so both can be shown side by
                        ' side.
                        ColonnaMatricola_internal = New DataGridViewTextBoxColumn
                        ColonnaMatricola_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaMatricola_internal.ValueType = "".GetType
                        ColonnaMatricola_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaMatricola_internal.DefaultCellStyle.Format = ""
                        ColonnaMatricola_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaMatricola_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaMatricola_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaMatricola_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaMatricola_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMatricola_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaMatricola_internal)
                        Catch ex As Exception

                        End Try

                    ' SERIAL_NUMBER is a String column. SERIAL_NUMBER_RILEVATO and
                    ' SERIAL_NUMBER_2 are separate columns.
                    Case IndiceColonnaTabellaHardware.SERIAL_NUMBER
                        ' SERIAL_NUMBER fills ColonnaSerialNumber_internal. The detected serial
                        ' number and SERIAL_NUMBER_2 each have their own field.
                        ColonnaSerialNumber_internal = New DataGridViewTextBoxColumn
                        ColonnaSerialNumber_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' As text, a serial number is never reformatted, so letters, dashes and
                        ' leading zeros stay exactly as stored.
                        ColonnaSerialNumber_internal.ValueType = "".GetType
                        ColonnaSerialNumber_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaSerialNumber_internal.DefaultCellStyle.Format = ""
                        ColonnaSerialNumber_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaSerialNumber_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaSerialNumber_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaSerialNumber_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaSerialNumber_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaSerialNumber_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaSerialNumber_internal)
                        Catch ex As Exception

                        End Try

                    ' VERSIONE_BIOS is typed as String, so sorting on it is textual.
                    Case IndiceColonnaTabellaHardware.VERSIONE_BIOS
                        ' VERSIONE_BIOS is a String column with the standard text settings.
                        ColonnaVersioneBIOS_internal = New DataGridViewTextBoxColumn
                        ColonnaVersioneBIOS_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaVersioneBIOS_internal.ValueType = "".GetType
                        ColonnaVersioneBIOS_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaVersioneBIOS_internal.DefaultCellStyle.Format = ""
                        ColonnaVersioneBIOS_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaVersioneBIOS_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaVersioneBIOS_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaVersioneBIOS_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaVersioneBIOS_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Textual order puts A10 before A9 ascending, because 1 sorts before 9.
                        ColonnaVersioneBIOS_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaVersioneBIOS_internal)
                        Catch ex As Exception

                        End Try

                    ' DATA_BIOS is a DateTime column in the shared short date-time format.
                    Case IndiceColonnaTabellaHardware.DATA_BIOS
                        ' DATA_BIOS is a DateTime column with the same format string and alignment
                        ' as the other dates.
                        ColonnaDataBIOS_internal = New DataGridViewTextBoxColumn
                        ColonnaDataBIOS_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataBIOS_internal.ValueType = Now.GetType
                        ColonnaDataBIOS_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' If FormatoDataOraBreve includes a time part, a value with no time of day
                        ' shows that part as midnight.
                        ColonnaDataBIOS_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataBIOS_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataBIOS_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataBIOS_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataBIOS_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataBIOS_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataBIOS_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataBIOS_internal)
                        Catch ex As Exception

                        End Try

                    ' PASSWORD_BIOS gets the same text settings as the other String columns.
                    ' Whether it shows depends only on SwMostraColonna.
                    Case IndiceColonnaTabellaHardware.PASSWORD_BIOS
                        ' PASSWORD_BIOS is a text box column filled into
                        ' ColonnaPasswordBIOS_internal, with the same settings as the other String
                        ' columns.
                        ColonnaPasswordBIOS_internal = New DataGridViewTextBoxColumn
                        ColonnaPasswordBIOS_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaPasswordBIOS_internal.ValueType = "".GetType
                        ColonnaPasswordBIOS_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPasswordBIOS_internal.DefaultCellStyle.Format = ""
                        ColonnaPasswordBIOS_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPasswordBIOS_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaPasswordBIOS_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaPasswordBIOS_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaPasswordBIOS_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPasswordBIOS_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaPasswordBIOS_internal)
                        Catch ex As Exception

                        End Try

                    ' LOGIN_OPERATORE_MODIFICA pairs with DATA_MODIFICA.
                    Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA
                        ' LOGIN_OPERATORE_MODIFICA is a String column. DATA_MODIFICA, built next,
                        ' is a separate DateTime column.
                        ColonnaLoginOperatoreModifica_internal = New DataGridViewTextBoxColumn
                        ColonnaLoginOperatoreModifica_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaLoginOperatoreModifica_internal.ValueType = "".GetType
                        ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreModifica_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaLoginOperatoreModifica_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaLoginOperatoreModifica_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaLoginOperatoreModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica_internal)
                        Catch ex As Exception

                        End Try

                    ' DATA_MODIFICA is a DateTime column in the shared short date-time format.
                    Case IndiceColonnaTabellaHardware.DATA_MODIFICA
                        ' All eight date columns in this method take their format from
                        ' ChiaviRegistro_public.FormatoDataOraBreve, so they change format
                        ' together.
                        ColonnaDataModifica_internal = New DataGridViewTextBoxColumn
                        ColonnaDataModifica_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataModifica_internal.ValueType = Now.GetType
                        ColonnaDataModifica_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataModifica_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataModifica_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataModifica_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataModifica_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataModifica_internal)
                        Catch ex As Exception

                        End Try

                    ' NOTE is a String column with no format, left-aligned.
                    Case IndiceColonnaTabellaHardware.NOTE
                        ' NOTE is a String column with no format. This method sets no WrapMode, so
                        ' long note text is cut off at the column edge unless the grid wraps text
                        ' by default.
                        ColonnaNote_internal = New DataGridViewTextBoxColumn
                        ColonnaNote_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNote_internal.ValueType = "".GetType
                        ColonnaNote_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNote_internal.DefaultCellStyle.Format = ""
                        ColonnaNote_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNote_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNote_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNote_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNote_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNote_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNote_internal)
                        Catch ex As Exception

                        End Try

                    ' MATRICOLA_RILEVATA is kept next to MATRICOLA, and both are String
                    ' columns.
                    Case IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA
                        ' MATRICOLA_RILEVATA fills its own field independently of MATRICOLA. This
                        ' method does not compare the two values.
                        ColonnaMatricolaRilevata_internal = New DataGridViewTextBoxColumn
                        ColonnaMatricolaRilevata_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaMatricolaRilevata_internal.ValueType = "".GetType
                        ColonnaMatricolaRilevata_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaMatricolaRilevata_internal.DefaultCellStyle.Format = ""
                        ColonnaMatricolaRilevata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaMatricolaRilevata_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaMatricolaRilevata_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaMatricolaRilevata_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaMatricolaRilevata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMatricolaRilevata_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaMatricolaRilevata_internal)
                        Catch ex As Exception

                        End Try

                    ' SERIAL_NUMBER_RILEVATO is a String column alongside SERIAL_NUMBER.
                    Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO
                        ' SERIAL_NUMBER_RILEVATO goes into ColonnaSerialNumberRilevato_internal,
                        ' independent of the SERIAL_NUMBER column.
                        ColonnaSerialNumberRilevato_internal = New DataGridViewTextBoxColumn
                        ColonnaSerialNumberRilevato_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaSerialNumberRilevato_internal.ValueType = "".GetType
                        ColonnaSerialNumberRilevato_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaSerialNumberRilevato_internal.DefaultCellStyle.Format = ""
                        ColonnaSerialNumberRilevato_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaSerialNumberRilevato_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaSerialNumberRilevato_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaSerialNumberRilevato_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaSerialNumberRilevato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaSerialNumberRilevato_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaSerialNumberRilevato_internal)
                        Catch ex As Exception

                        End Try

                    ' UUID is typed as String, so it is shown and sorted as text.
                    Case IndiceColonnaTabellaHardware.UUID
                        ' UUID sits in a String column, so hyphens and letter case are shown
                        ' exactly as the cell holds them.
                        ColonnaUUID_internal = New DataGridViewTextBoxColumn
                        ColonnaUUID_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaUUID_internal.ValueType = "".GetType
                        ColonnaUUID_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaUUID_internal.DefaultCellStyle.Format = ""
                        ColonnaUUID_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaUUID_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaUUID_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaUUID_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaUUID_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaUUID_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaUUID_internal)
                        Catch ex As Exception

                        End Try

                    ' UUID_RILEVATO is a String column alongside UUID.
                    Case IndiceColonnaTabellaHardware.UUID_RILEVATO
                        ' UUID_RILEVATO fills ColonnaUUIDRilevato_internal, and the two UUID
                        ' columns are built independently.
                        ColonnaUUIDRilevato_internal = New DataGridViewTextBoxColumn
                        ColonnaUUIDRilevato_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaUUIDRilevato_internal.ValueType = "".GetType
                        ColonnaUUIDRilevato_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaUUIDRilevato_internal.DefaultCellStyle.Format = ""
                        ColonnaUUIDRilevato_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaUUIDRilevato_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaUUIDRilevato_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaUUIDRilevato_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaUUIDRilevato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaUUIDRilevato_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaUUIDRilevato_internal)
                        Catch ex As Exception

                        End Try


                        'nuova 13 07 2015
                    Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE
                        ' LOGIN_OPERATORE_CREAZIONE pairs with DATA_CREAZIONE below.
                        ColonnaLoginOperatoreCreazione_internal = New DataGridViewTextBoxColumn
                        ' The creation login column gets its Tag like all the others, so it can be
                        ' told apart from LOGIN_OPERATORE_MODIFICA even when both share a header.
                        ColonnaLoginOperatoreCreazione_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaLoginOperatoreCreazione_internal.ValueType = "".GetType
                        ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreCreazione_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaLoginOperatoreCreazione_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaLoginOperatoreCreazione_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaLoginOperatoreCreazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreCreazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreCreazione_internal)
                        Catch ex As Exception

                        End Try
                    ' DATA_CREAZIONE is a DateTime column in the shared short date-time
                    ' format.
                    Case IndiceColonnaTabellaHardware.DATA_CREAZIONE
                        ' DATA_CREAZIONE is the last of the eight DateTime columns in the Select.
                        ColonnaDataCreazione_internal = New DataGridViewTextBoxColumn
                        ColonnaDataCreazione_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataCreazione_internal.ValueType = Now.GetType
                        ColonnaDataCreazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataCreazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataCreazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataCreazione_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataCreazione_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataCreazione_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataCreazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataCreazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataCreazione_internal)
                        Catch ex As Exception

                        End Try

                    ' PART_NUMBER is a String column, left-aligned.
                    Case IndiceColonnaTabellaHardware.PART_NUMBER
                        ' PART_NUMBER is a String column with the standard left-aligned text
                        ' settings.
                        ColonnaPartNumber_internal = New DataGridViewTextBoxColumn
                        ColonnaPartNumber_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaPartNumber_internal.ValueType = "".GetType
                        ColonnaPartNumber_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPartNumber_internal.DefaultCellStyle.Format = ""
                        ColonnaPartNumber_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPartNumber_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaPartNumber_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaPartNumber_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaPartNumber_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPartNumber_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaPartNumber_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_PRODUTTORE_RILEVATA is a plain text box column, unlike
                    ' DESCRIZIONE_PRODUTTORE_HARDWARE.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA
                        ' DESCRIZIONE_PRODUTTORE_RILEVATA is named like a description but built as
                        ' a plain String text box column, like MATRICOLA_RILEVATA.
                        ColonnaDescrizioneProduttoreRilevata_internal = New DataGridViewTextBoxColumn
                        ColonnaDescrizioneProduttoreRilevata_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneProduttoreRilevata_internal.ValueType = "".GetType
                        ColonnaDescrizioneProduttoreRilevata_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneProduttoreRilevata_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneProduttoreRilevata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneProduttoreRilevata_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneProduttoreRilevata_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneProduttoreRilevata_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneProduttoreRilevata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneProduttoreRilevata_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreRilevata_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_MODELLO_RILEVATA is a plain text box column, unlike
                    ' DESCRIZIONE_MODELLO_HARDWARE.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA
                        ' DESCRIZIONE_MODELLO_RILEVATA, like the detected manufacturer, is a plain
                        ' String column in its own field.
                        ColonnaDescrizioneModelloRilevata_internal = New DataGridViewTextBoxColumn
                        ColonnaDescrizioneModelloRilevata_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneModelloRilevata_internal.ValueType = "".GetType
                        ColonnaDescrizioneModelloRilevata_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneModelloRilevata_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneModelloRilevata_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneModelloRilevata_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneModelloRilevata_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneModelloRilevata_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneModelloRilevata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneModelloRilevata_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloRilevata_internal)
                        Catch ex As Exception

                        End Try


                    ' IMEI is typed as String, so leading zeros are kept and sorting is
                    ' textual. IMEI_2 is a separate column.
                    Case IndiceColonnaTabellaHardware.IMEI
                        ' IMEI fills ColonnaIMEI_internal. IMEI_2, near the end of the Select,
                        ' fills ColonnaIMEI2_internal.
                        ColonnaIMEI_internal = New DataGridViewTextBoxColumn
                        ColonnaIMEI_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaIMEI_internal.ValueType = "".GetType
                        ColonnaIMEI_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' No numeric format is applied, so a 15-digit value never shows in
                        ' exponent form or with group separators.
                        ColonnaIMEI_internal.DefaultCellStyle.Format = ""
                        ColonnaIMEI_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaIMEI_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaIMEI_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaIMEI_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaIMEI_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIMEI_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaIMEI_internal)
                        Catch ex As Exception

                        End Try

                    ' PUK is a String column with the standard text settings.
                    Case IndiceColonnaTabellaHardware.PUK
                        ' PUK is a String column, so the value is shown as the text held, leading
                        ' zeros included.
                        ColonnaPUK_internal = New DataGridViewTextBoxColumn
                        ColonnaPUK_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaPUK_internal.ValueType = "".GetType
                        ColonnaPUK_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPUK_internal.DefaultCellStyle.Format = ""
                        ColonnaPUK_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPUK_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaPUK_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaPUK_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaPUK_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPUK_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaPUK_internal)
                        Catch ex As Exception

                        End Try

                    ' MSISDN is typed as String, so leading zeros are kept and sorting is
                    ' textual.
                    Case IndiceColonnaTabellaHardware.MSISDN
                        ' MSISDN fills ColonnaMSISDN_internal as a String text box column.
                        ColonnaMSISDN_internal = New DataGridViewTextBoxColumn
                        ColonnaMSISDN_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaMSISDN_internal.ValueType = "".GetType
                        ColonnaMSISDN_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaMSISDN_internal.DefaultCellStyle.Format = ""
                        ColonnaMSISDN_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaMSISDN_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaMSISDN_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaMSISDN_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaMSISDN_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMSISDN_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaMSISDN_internal)
                        Catch ex As Exception

                        End Try

                    ' The DESCRIZIONE_FLAGn_HARDWARE cases use the image-and-text column,
                    ' while their NOTE_FLAGn_HARDWARE partners are plain text.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE
                        ' DESCRIZIONE_FLAG1_HARDWARE goes back to the ImageControls column class,
                        ' used here for the first time since the support group case.
                        ColonnaDescrizioneFlag1Hardware_internal = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneFlag1Hardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneFlag1Hardware_internal.ValueType = "".GetType
                        ColonnaDescrizioneFlag1Hardware_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag1Hardware_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag1Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag1Hardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneFlag1Hardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneFlag1Hardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneFlag1Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag1Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1Hardware_internal)
                        Catch ex As Exception

                        End Try

                    ' NOTE_FLAG1_HARDWARE is the plain text partner of
                    ' DESCRIZIONE_FLAG1_HARDWARE.
                    Case IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE
                        ' NOTE_FLAG1_HARDWARE has a slot of its own, so showing the flag
                        ' description does not bring its note column with it.
                        ColonnaNoteFlag1Hardware_internal = New DataGridViewTextBoxColumn
                        ColonnaNoteFlag1Hardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNoteFlag1Hardware_internal.ValueType = "".GetType
                        ColonnaNoteFlag1Hardware_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag1Hardware_internal.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag1Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag1Hardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNoteFlag1Hardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNoteFlag1Hardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNoteFlag1Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag1Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1Hardware_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_FLAG2_HARDWARE is an image-and-text column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE
                        ' DESCRIZIONE_FLAG2_HARDWARE is built exactly like the first flag
                        ' description, in its own field.
                        ColonnaDescrizioneFlag2Hardware_internal = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneFlag2Hardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneFlag2Hardware_internal.ValueType = "".GetType
                        ColonnaDescrizioneFlag2Hardware_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag2Hardware_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag2Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag2Hardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneFlag2Hardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneFlag2Hardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneFlag2Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag2Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2Hardware_internal)
                        Catch ex As Exception

                        End Try

                    ' NOTE_FLAG2_HARDWARE is the plain text partner of
                    ' DESCRIZIONE_FLAG2_HARDWARE.
                    Case IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE
                        ' NOTE_FLAG2_HARDWARE fills ColonnaNoteFlag2Hardware_internal as a plain
                        ' String column.
                        ColonnaNoteFlag2Hardware_internal = New DataGridViewTextBoxColumn
                        ColonnaNoteFlag2Hardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNoteFlag2Hardware_internal.ValueType = "".GetType
                        ColonnaNoteFlag2Hardware_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag2Hardware_internal.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag2Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag2Hardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNoteFlag2Hardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNoteFlag2Hardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNoteFlag2Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag2Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2Hardware_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_FLAG3_HARDWARE is an image-and-text column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE
                        ' DESCRIZIONE_FLAG3_HARDWARE is the third and last flag description, again
                        ' an ImageControls column.
                        ColonnaDescrizioneFlag3Hardware_internal = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneFlag3Hardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneFlag3Hardware_internal.ValueType = "".GetType
                        ColonnaDescrizioneFlag3Hardware_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag3Hardware_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag3Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag3Hardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneFlag3Hardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneFlag3Hardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneFlag3Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag3Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3Hardware_internal)
                        Catch ex As Exception

                        End Try

                    ' NOTE_FLAG3_HARDWARE is the plain text partner of
                    ' DESCRIZIONE_FLAG3_HARDWARE.
                    Case IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE
                        ' NOTE_FLAG3_HARDWARE closes the three flag pairs. Each member of a pair
                        ' is placed by its own saved slot, so a note can sit far from its
                        ' description.
                        ColonnaNoteFlag3Hardware_internal = New DataGridViewTextBoxColumn
                        ColonnaNoteFlag3Hardware_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNoteFlag3Hardware_internal.ValueType = "".GetType
                        ColonnaNoteFlag3Hardware_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag3Hardware_internal.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag3Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag3Hardware_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNoteFlag3Hardware_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNoteFlag3Hardware_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNoteFlag3Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag3Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3Hardware_internal)
                        Catch ex As Exception

                        End Try

                    ' EREDITA_PROPRIETARIO_DA_POSTAZIONE is a Boolean shown as centred text.
                    Case IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE
                        ' EREDITA_PROPRIETARIO_DA_POSTAZIONE is a Boolean text box column with the
                        ' same settings as ATTIVA_AGGIORNAMENTO_AUTOMATICO.
                        ColonnaEreditaProprietarioDaPostazione_internal = New DataGridViewTextBoxColumn
                        ColonnaEreditaProprietarioDaPostazione_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaEreditaProprietarioDaPostazione_internal.ValueType = New Boolean().GetType
                        ColonnaEreditaProprietarioDaPostazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaEreditaProprietarioDaPostazione_internal.DefaultCellStyle.Format = ""
                        ColonnaEreditaProprietarioDaPostazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaEreditaProprietarioDaPostazione_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaEreditaProprietarioDaPostazione_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' No configuration rule applies here: the saved flag alone decides whether
                        ' this Boolean column shows.
                        ColonnaEreditaProprietarioDaPostazione_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaEreditaProprietarioDaPostazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaEreditaProprietarioDaPostazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaEreditaProprietarioDaPostazione_internal)
                        Catch ex As Exception

                        End Try

                    ' EREDITA_CENTRI_COSTO_DA_PROPRIETARIO is a Boolean shown as centred text.
                    Case IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO
                        ' EREDITA_CENTRI_COSTO_DA_PROPRIETARIO is the last of the four Boolean
                        ' columns and is built like the first.
                        ColonnaEreditaCentriCostoDaProprietario_internal = New DataGridViewTextBoxColumn
                        ColonnaEreditaCentriCostoDaProprietario_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaEreditaCentriCostoDaProprietario_internal.ValueType = New Boolean().GetType
                        ColonnaEreditaCentriCostoDaProprietario_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaEreditaCentriCostoDaProprietario_internal.DefaultCellStyle.Format = ""
                        ColonnaEreditaCentriCostoDaProprietario_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaEreditaCentriCostoDaProprietario_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaEreditaCentriCostoDaProprietario_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaEreditaCentriCostoDaProprietario_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaEreditaCentriCostoDaProprietario_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaEreditaCentriCostoDaProprietario_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaEreditaCentriCostoDaProprietario_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_POSTAZIONE_PROPRIETARIO is an image-and-text column,
                    ' separate from DESCRIZIONE_POSTAZIONE.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO
                        ' ColonnaDescrizionePostazioneProprietario_internal receives an
                        ' ImageControls column styled like the location descriptions at the top of
                        ' the Select.
                        ColonnaDescrizionePostazioneProprietario_internal = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizionePostazioneProprietario_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizionePostazioneProprietario_internal.ValueType = "".GetType
                        ColonnaDescrizionePostazioneProprietario_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePostazioneProprietario_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazioneProprietario_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazioneProprietario_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizionePostazioneProprietario_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizionePostazioneProprietario_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizionePostazioneProprietario_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazioneProprietario_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneProprietario_internal)
                        Catch ex As Exception

                        End Try

                    ' NUMERO_CORE is a Byte column, so its values run from 0 to 255.
                    Case IndiceColonnaTabellaHardware.NUMERO_CORE
                        ' NUMERO_CORE is a Byte column with the same format and alignment as
                        ' NUMERO_CPU.
                        ColonnaNumeroCore_internal = New DataGridViewTextBoxColumn
                        ColonnaNumeroCore_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNumeroCore_internal.ValueType = New Byte().GetType
                        ColonnaNumeroCore_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNumeroCore_internal.DefaultCellStyle.Format = "#,##0"
                        ColonnaNumeroCore_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroCore_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNumeroCore_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNumeroCore_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNumeroCore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroCore_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNumeroCore_internal)
                        Catch ex As Exception

                        End Try


                    ' NUMERO_VCPU is a Byte column, so its values run from 0 to 255.
                    Case IndiceColonnaTabellaHardware.NUMERO_VCPU
                        ' NUMERO_VCPU is the third Byte column, and like the other two it cannot
                        ' hold more than 255.
                        ColonnaNumeroVCPU_internal = New DataGridViewTextBoxColumn
                        ColonnaNumeroVCPU_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNumeroVCPU_internal.ValueType = New Byte().GetType
                        ColonnaNumeroVCPU_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNumeroVCPU_internal.DefaultCellStyle.Format = "#,##0"
                        ColonnaNumeroVCPU_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroVCPU_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNumeroVCPU_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNumeroVCPU_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNumeroVCPU_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroVCPU_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNumeroVCPU_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_FORNITORE_SUPPORTO follows the ConfigurazioneLanleRix rule,
                    ' unlike DESCRIZIONE_FORNITORE_ACQUISTO.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO
                        ' DESCRIZIONE_FORNITORE_SUPPORTO fills
                        ' ColonnaDescrizioneFornitoreSupporto_internal and goes through the
                        ' configuration check below.
                        ColonnaDescrizioneFornitoreSupporto_internal = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneFornitoreSupporto_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneFornitoreSupporto_internal.ValueType = "".GetType
                        ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFornitoreSupporto_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneFornitoreSupporto_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        'nuova 25-06-2010
                        If ConfigurazioneLanleRix_internal <> 1 Then
                            ' This branch runs for every configuration value except 1.
                            ColonnaDescrizioneFornitoreSupporto_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ' Under configuration 1 the support supplier is hidden even if its
                            ' saved flag is True.
                            ColonnaDescrizioneFornitoreSupporto_internal.Visible = False
                        End If
                        ' As in the contract case, sizing and sorting are still set on the hidden
                        ' column.
                        ColonnaDescrizioneFornitoreSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFornitoreSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreSupporto_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO is an image-and-text column,
                    ' hidden under configuration 1.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO
                        ' The first support group type level is an ImageControls column in
                        ' ColonnaDescrizioneTipoGruppoSupporto1_internal.
                        ColonnaDescrizioneTipoGruppoSupporto1_internal = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.ValueType = "".GetType
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        'nuova 25-06-2010
                        If ConfigurazioneLanleRix_internal <> 1 Then
                            ' This branch runs for every configuration value except 1.
                            ColonnaDescrizioneTipoGruppoSupporto1_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ' Configuration 1 forces the first level hidden. The second level
                            ' below is forced hidden separately in the same way.
                            ColonnaDescrizioneTipoGruppoSupporto1_internal.Visible = False
                        End If
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoGruppoSupporto1_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto1_internal)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO follows the same rule as the
                    ' first level.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO
                        ' The second level has its own field,
                        ' ColonnaDescrizioneTipoGruppoSupporto2_internal, and can be shown without
                        ' the first.
                        ColonnaDescrizioneTipoGruppoSupporto2_internal = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.ValueType = "".GetType
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        'nuova 25-06-2010
                        If ConfigurazioneLanleRix_internal <> 1 Then
                            ' This branch runs for every configuration value except 1.
                            ColonnaDescrizioneTipoGruppoSupporto2_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ColonnaDescrizioneTipoGruppoSupporto2_internal.Visible = False
                        End If
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoGruppoSupporto2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' Under configuration 1, a layout that saved all eight checked columns
                            ' as shown still ends up with all eight hidden in the grid.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto2_internal)
                        Catch ex As Exception

                        End Try

                    ' SERIAL_NUMBER_2 is a String column, separate from SERIAL_NUMBER.
                    Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_2
                        ' SERIAL_NUMBER_2 fills ColonnaSerialNumber2_internal, a third serial
                        ' number column next to SERIAL_NUMBER and SERIAL_NUMBER_RILEVATO.
                        ColonnaSerialNumber2_internal = New DataGridViewTextBoxColumn
                        ColonnaSerialNumber2_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaSerialNumber2_internal.ValueType = "".GetType
                        ColonnaSerialNumber2_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaSerialNumber2_internal.DefaultCellStyle.Format = ""
                        ColonnaSerialNumber2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaSerialNumber2_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaSerialNumber2_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaSerialNumber2_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaSerialNumber2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaSerialNumber2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaSerialNumber2_internal)
                        Catch ex As Exception

                        End Try

                    ' IMEI_2 is a String column, so leading zeros are kept.
                    Case IndiceColonnaTabellaHardware.IMEI_2  'nuova 09-09-2014
                        ' IMEI_2 fills ColonnaIMEI2_internal with the same String settings as
                        ' IMEI.
                        ColonnaIMEI2_internal = New DataGridViewTextBoxColumn
                        ColonnaIMEI2_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaIMEI2_internal.ValueType = "".GetType
                        ColonnaIMEI2_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaIMEI2_internal.DefaultCellStyle.Format = ""
                        ColonnaIMEI2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaIMEI2_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaIMEI2_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaIMEI2_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaIMEI2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIMEI2_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaIMEI2_internal)
                        Catch ex As Exception

                        End Try

                    ' PIN is a String column with the standard text settings. It is the last
                    ' case, and an index not listed above adds no column.
                    Case IndiceColonnaTabellaHardware.PIN
                        ' PIN fills ColonnaPIN_internal as a plain String text box column.
                        ColonnaPIN_internal = New DataGridViewTextBoxColumn
                        ColonnaPIN_internal.Tag = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaPIN_internal.ValueType = "".GetType
                        ColonnaPIN_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPIN_internal.DefaultCellStyle.Format = ""
                        ColonnaPIN_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPIN_internal.HeaderText = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaPIN_internal.Name = UCase(TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaPIN_internal.Visible = TabellaHardware_internal.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaPIN_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPIN_internal.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' After this last Add the loop moves to the next ordinal. When the
                            ' slots run out, Columns holds one column for each filled slot with a
                            ' listed IndiceColonna, minus any whose Add failed.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaPIN_internal)
                        Catch ex As Exception

                        End Try

                End Select
            End If
        Next IndiceColonnaOrdinale
    End Sub

#End Region

#End Region

End Class
