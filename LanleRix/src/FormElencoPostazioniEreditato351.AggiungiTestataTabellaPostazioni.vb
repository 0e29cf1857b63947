' Turns the slot configuration held in TabellaPostazioni_internal into the columns of
' GrigliaDatiVB, inside an override that replaces the base form's version. Control passes through
' one loop. Each filled slot's IndiceColonna selects one Case, which builds either an
' image-and-text column or a text box column, copies header, name and visibility from that slot,
' stores the object in a form-level member and appends it to the grid. Those members and the
' grid's column list are the state shared with the rest of the partial class. When no slot is
' filled, or no filled slot matches a Case, the grid ends up with no columns.
Imports LanleRix.ImageControls
Imports LanleRix.ModuloInizio

Partial Public Class FormElencoPostazioniEreditato351
    Inherits FormElencoPostazioniEreditatoGenerico

#Region "Gestione Tabella Postazioni"

    ''' <summary>
    ''' Rebuilds the header of the workstation grid from the column configuration in
    ''' TabellaPostazioni_internal. Each non-empty slot from PRIMA_COLONNA to ULTIMA_COLONNA gets
    ''' one column for its field. That column is also stored in the field's _internal member, for
    ''' use by the rest of the form. The only result is the new state of GrigliaDatiVB.Columns and
    ''' of those members. Only fields with a Case below can ever appear in the grid. Outside the
    ''' three guarded adds, an exception stops the method and leaves a partial header behind.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaPostazioni()
        ' Clear runs before anything is added. Each call therefore rebuilds the header from
        ' nothing, and the grid order comes only from the loop below. Without it, a second call
        ' would append a second set of columns after the first. The _internal fields are not reset
        ' here; each one is only replaced when its own Case runs.
        GrigliaDatiVB.Columns.Clear()

        ' Both bounds are inclusive, and Add always appends, so grid order follows slot order.
        ' Empty slots leave no gap. If the first three slots hold A, Nothing and B, A lands at
        ' grid index 0 and B at grid index 1. A grid index therefore matches a slot position only
        ' while no earlier slot is empty. ColonnaPerOrdine is read again for every property set,
        ' so it must return the same entry for the same index throughout one pass.
        For lmdIndice As Integer = TabellaPostazioni_internal.PRIMA_COLONNA To TabellaPostazioni_internal.ULTIMA_COLONNA
            ' An empty slot adds nothing and touches no column field. Suppose a field's
            ' IndiceColonna appears in no slot on this pass. Its _internal member then keeps the
            ' column object made by an earlier call, and Clear has already taken that object off
            ' the grid. Check that object's DataGridView property before relying on it.
            If TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice) Is Nothing Then Continue For

            ' Dispatch is on IndiceColonna, not on the slot number. An IndiceColonna with no
            ' matching Case adds no column and raises no error. If two slots carry the same
            ' IndiceColonna, both get a column with the same Name. The _internal field then refers
            ' to the column from the later slot.
            Select Case TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                ' The description fields from here through DESCRIZIONE_POSTAZIONE share one
                ' layout: an image-and-text column holding String values, left aligned and
                ' sortable. Each has its own _internal member.
                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE
                    ' Description fields use DataGridViewImageAndTextColumn, while plain fields
                    ' use DataGridViewTextBoxColumn. Code that casts this column or its cells must
                    ' expect the type chosen in the matching Case here.
                    ColonnaDescrizioneOrganizzazione_internal = New DataGridViewImageAndTextColumn()
                    ' Tag holds the IndiceColonna value. It is the one property that identifies
                    ' the field without depending on grid position or on the configured name.
                    ' Every case below sets it the same way.
                    ColonnaDescrizioneOrganizzazione_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ' "".GetType is System.String. Every text field below uses the same
                    ' expression.
                    ColonnaDescrizioneOrganizzazione_internal.ValueType = "".GetType
                    ' FontStyle.Regular is 0, so Or Regular leaves the grid's style unchanged. A
                    ' Bold grid font (1) gives 1 Or 0 = 1, still Bold. The new Font copies family,
                    ' size and style of GrigliaDatiVB.Font as it is at this moment. The column
                    ' style now sets its own font, so a later change to the grid font reaches
                    ' these cells only after the header is rebuilt.
                    ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' An empty format applies no format string, so the value is shown with its
                    ' default text.
                    ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Format = ""
                    ' Text fields are left aligned. The Boolean fields further down are centred,
                    ' and the two DateTime fields are right aligned.
                    ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' HeaderText copies IntestazioneColonna exactly, with no change of case, while
                    ' the Name set a few steps later is upper-cased. A slot whose header is "Sede"
                    ' and whose name is "Sito" therefore shows "Sede" above the column but is
                    ' listed in the collection under "SITO". What the user reads and what code
                    ' looks up come from two separate configuration values, and either can change
                    ' without the other.
                    ColonnaDescrizioneOrganizzazione_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ' The name is the configured NomeColonna upper-cased with the current culture,
                    ' so "Telefono" becomes "TELEFONO". The result can differ between cultures;
                    ' under a Turkish culture a lowercase i becomes a dotted capital I.
                    ' NomeColonna must not be Nothing. Otherwise ToUpper throws a
                    ' NullReferenceException and the header stays partly built.
                    ColonnaDescrizioneOrganizzazione_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ' A column switched off in the configuration is still created and added, only
                    ' hidden. Code that fills or reads cells by Name or Tag therefore finds every
                    ' configured field, whether or not it is shown.
                    ColonnaDescrizioneOrganizzazione_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ' NotSet makes the column follow the grid's AutoSizeColumnsMode instead of
                    ' sizing itself.
                    ColonnaDescrizioneOrganizzazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ' Automatic lets a click on this header sort the rows by this column.
                    ColonnaDescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' Columns.Add returns the index the new column received, and that return value
                    ' is not kept. Afterwards the same number is available from the column's Index
                    ' property, and its DataGridView property refers to GrigliaDatiVB. If this is
                    ' the first filled slot of the pass, Index is 0, because the collection was
                    ' emptied at the start of the method.
                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione_internal)

                ' Within one pass of the loop the Select expression is evaluated once, so choosing
                ' the Case costs a single call to ColonnaPerOrdine. The chosen Case then calls it
                ' four more times, once each for Tag, HeaderText, Name and Visible, which makes
                ' five calls for every filled slot.
                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA
                    ' A new column object is created on every call, so once this Case runs
                    ' ColonnaDescrizioneArea_internal never keeps the object from a previous
                    ' rebuild. Any other variable that still holds that earlier object is holding
                    ' a column that the Clear at the top has already detached from the grid.
                    ColonnaDescrizioneArea_internal = New DataGridViewImageAndTextColumn()
                    ' Tag is typed Object, so the IndiceColonna value is stored there boxed. Code
                    ' that reads it back has to convert it to the type of IndiceColonna before
                    ' comparing it with one of the values this Select tests.
                    ColonnaDescrizioneArea_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ' ValueType is the type the grid converts edited text into when the user
                    ' commits a cell. With String, typed input is stored as the text itself, with
                    ' no number or date parsing, so an entry typed into this column is kept as
                    ' written.
                    ColonnaDescrizioneArea_internal.ValueType = "".GetType
                    ' Each Case builds its own Font from the grid font, so no two columns share a
                    ' Font object, and one call to this method creates one new Font for each
                    ' column it adds. A grid with ten filled slots gets ten separate Font objects
                    ' on every rebuild.
                    ColonnaDescrizioneArea_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneArea_internal.DefaultCellStyle.Format = ""
                    ' The Middle part of MiddleLeft centres the text vertically as well. This
                    ' keeps single-line values level with the row's midpoint when rows are taller
                    ' than one line of text.
                    ColonnaDescrizioneArea_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneArea_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ' Name is the key for string lookups through GrigliaDatiVB.Columns. Because it
                    ' is stored upper-cased, code that builds such a lookup from NomeColonna
                    ' should upper-case it the same way, under the same culture, to be sure of
                    ' finding the column.
                    ColonnaDescrizioneArea_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ' A hidden column still counts in GrigliaDatiVB.Columns.Count and still takes
                    ' an Index. With three filled slots whose middle one is hidden, the grid holds
                    ' columns at indexes 0, 1 and 2, and the user sees only the first and the
                    ' last.
                    ColonnaDescrizioneArea_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ' No Width is set in any Case. When the grid's AutoSizeColumnsMode is None,
                    ' each column therefore starts at the standard DataGridViewColumn default
                    ' width of 100 pixels. With Fill, each column keeps the default FillWeight of
                    ' 100, so the visible columns share the available width equally.
                    ColonnaDescrizioneArea_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ' An Automatic sort reorders the rows and draws a sort glyph in this header,
                    ' but it leaves the order of the columns built here as it is. Only one column
                    ' is sorted at a time, so clicking another header replaces the previous sort.
                    ColonnaDescrizioneArea_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' Suppose the organisation column is in the first filled slot and Area is in
                    ' the next filled slot. This Add then gives Area Index 1, whatever slot
                    ' numbers those two entries have in TabellaPostazioni_internal.
                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea_internal)

                ' Cases are matched by value, so their order inside this Select has no effect on
                ' the order of the grid. A new field needs a Case of its own and a member to hold
                ' its column. Where that Case sits among the others does not matter.
                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO
                    ' The member is assigned before any property is read from the slot. If one of
                    ' those reads throws, for example on a NomeColonna of Nothing, the member
                    ' already refers to a column that never reached the grid, and the exception
                    ' ends the method.
                    ColonnaDescrizioneSito_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneSito_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneSito_internal.ValueType = "".GetType
                    ColonnaDescrizioneSito_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneSito_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneSito_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneSito_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneSito_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneSito_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneSito_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ' The grid refuses a column whose SortMode is Automatic while its
                    ' SelectionMode is FullColumnSelect or ColumnHeaderSelect, and the Add below
                    ' then throws an InvalidOperationException. Every Case sets Automatic, so this
                    ' method needs the grid in a selection mode other than those two.
                    ColonnaDescrizioneSito_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' Add raises the grid's ColumnAdded event before returning. Any handler for
                    ' that event therefore runs once for each column, in slot order, while the
                    ' loop is still in progress and the later columns do not exist yet.
                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito_internal)

                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING
                    ' No image is assigned anywhere in this Case; only the value type, style,
                    ' header, name and visibility are configured. Whatever picture these cells
                    ' show has to be set by code that works on the column or its cells after it is
                    ' built.
                    ColonnaDescrizioneBuilding_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneBuilding_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneBuilding_internal.ValueType = "".GetType
                    ' DefaultCellStyle creates its style object on first access and returns that
                    ' same object afterwards. The font, format and alignment set on consecutive
                    ' lines therefore all land on one style owned by this column.
                    ColonnaDescrizioneBuilding_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneBuilding_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneBuilding_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' If IntestazioneColonna is Nothing or empty, the header simply shows no text.
                    ' The column is still added and keeps its Name and Tag, and its blank header
                    ' can still be clicked for sorting.
                    ColonnaDescrizioneBuilding_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneBuilding_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneBuilding_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneBuilding_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneBuilding_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' DisplayIndex is not set before Add, so the grid places the column at the end
                    ' of the display order as well as at the end of the collection. The two orders
                    ' therefore agree after each rebuild.
                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding_internal)

                ' Each Case tests a single value, with no lists or ranges, and VB runs only the
                ' first matching Case. One IndiceColonna value therefore leads to at most one
                ' column per slot.
                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO
                    ColonnaDescrizionePiano_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizionePiano_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizionePiano_internal.ValueType = "".GetType
                    ColonnaDescrizionePiano_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizionePiano_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizionePiano_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizionePiano_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizionePiano_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ' Visible is set before Add, so a column configured as hidden is never drawn,
                    ' not even briefly between its insertion and a later change to its visibility.
                    ColonnaDescrizionePiano_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizionePiano_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizionePiano_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano_internal)

                ' Room is built exactly like the location descriptions before it. Its column lands
                ' wherever its slot puts it, whether or not the Building or Piano slots are
                ' filled.
                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM
                    ColonnaDescrizioneRoom_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneRoom_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneRoom_internal.ValueType = "".GetType
                    ColonnaDescrizioneRoom_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneRoom_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneRoom_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneRoom_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneRoom_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ' A hidden column has no header on screen, so the user cannot click it to
                    ' sort. While this field is hidden, any sorting by it has to come from code.
                    ColonnaDescrizioneRoom_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneRoom_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ' While the rows are sorted by this column, GrigliaDatiVB.SortedColumn refers
                    ' to this object. A rebuild creates a new object for the field, so a
                    ' comparison against a reference kept from before the rebuild no longer
                    ' matches.
                    ColonnaDescrizioneRoom_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom_internal)

                ' Like the other location descriptions, this one can sit in any slot. Nothing here
                ' requires it to follow Room or any other level in the grid.
                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE
                    ColonnaDescrizionePostazione_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizionePostazione_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizionePostazione_internal.ValueType = "".GetType
                    ColonnaDescrizionePostazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizionePostazione_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizionePostazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizionePostazione_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ' An empty NomeColonna gives an empty Name. The column is still added, but a
                    ' lookup on Name can no longer tell it apart from other unnamed columns, and
                    ' Tag is then the only property that identifies it.
                    ColonnaDescrizionePostazione_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizionePostazione_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizionePostazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizionePostazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione_internal)

                ' The login, telephone, e-mail, domain user and note fields from here on use plain
                ' text box columns. They keep the same String layout as the description fields.
                Case IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA
                    ' A text box column edits its cells through a TextBox editing control. With
                    ' the String value type set below, the committed text becomes the cell value
                    ' unchanged.
                    ColonnaLoginOperatoreModifica_internal = New DataGridViewTextBoxColumn()
                    ColonnaLoginOperatoreModifica_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaLoginOperatoreModifica_internal.ValueType = "".GetType
                    ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Format = ""
                    ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaLoginOperatoreModifica_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaLoginOperatoreModifica_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaLoginOperatoreModifica_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaLoginOperatoreModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaLoginOperatoreModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica_internal)

                ' Unlike DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO and DATA_SCADENZA_ELEMENTO, this
                ' field is declared as String. It has no format string and is left aligned, so its
                ' cells show whatever text they receive.
                Case IndiceColonnaTabellaPostazioni.DATA_MODIFICA
                    ColonnaDataModifica_internal = New DataGridViewTextBoxColumn()
                    ColonnaDataModifica_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDataModifica_internal.ValueType = "".GetType
                    ColonnaDataModifica_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDataModifica_internal.DefaultCellStyle.Format = ""
                    ColonnaDataModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDataModifica_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDataModifica_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDataModifica_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDataModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ' Since the values are strings, a header click sorts this column as text,
                    ' character by character, not by date. For example, "10/01" comes before
                    ' "9/12" because "1" precedes "9", whichever of the two is the earlier date.
                    ColonnaDataModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDataModifica_internal)

                ' Six telephone fields are handled, starting with this one: TELEFONO, TELEFONO_2,
                ' TELEFONO_ABITAZIONE, TELEFONO_ABITAZIONE_2, TELEFONO_MOBILE and TELEFONO_FAX.
                ' Each has its own Case and member, so a configuration can show any subset of
                ' them, in any order.
                Case IndiceColonnaTabellaPostazioni.TELEFONO
                    ColonnaTelefono_internal = New DataGridViewTextBoxColumn()
                    ColonnaTelefono_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ' Held as text, a number keeps its exact form. A value such as "0612" keeps
                    ' its leading zero and is not turned into 612, and any spaces or separators
                    ' stay where they were written.
                    ColonnaTelefono_internal.ValueType = "".GetType
                    ColonnaTelefono_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaTelefono_internal.DefaultCellStyle.Format = ""
                    ColonnaTelefono_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaTelefono_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaTelefono_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaTelefono_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaTelefono_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaTelefono_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaTelefono_internal)

                ' EMAIL gets the plain text layout. No format or link behaviour is set, and each
                ' cell shows its string exactly as received.
                Case IndiceColonnaTabellaPostazioni.EMAIL
                    ColonnaEMail_internal = New DataGridViewTextBoxColumn()
                    ColonnaEMail_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaEMail_internal.ValueType = "".GetType
                    ColonnaEMail_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaEMail_internal.DefaultCellStyle.Format = ""
                    ColonnaEMail_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaEMail_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaEMail_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaEMail_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaEMail_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaEMail_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaEMail_internal)

                ' UTENTE_DOMINIO is one more plain String field. Its cells show the stored text as
                ' it is, with no change of case, even though the column Name is upper-cased.
                Case IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO
                    ColonnaUtenteDominio_internal = New DataGridViewTextBoxColumn()
                    ColonnaUtenteDominio_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaUtenteDominio_internal.ValueType = "".GetType
                    ColonnaUtenteDominio_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaUtenteDominio_internal.DefaultCellStyle.Format = ""
                    ColonnaUtenteDominio_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaUtenteDominio_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaUtenteDominio_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaUtenteDominio_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaUtenteDominio_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaUtenteDominio_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaUtenteDominio_internal)

                Case IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE
                    ' DataGridViewTextBoxColumn limits typed input through MaxInputLength. That
                    ' property is not set here, so it keeps its default of 32767 characters. The
                    ' limit applies to editing only; longer text written to a cell by code is not
                    ' cut.
                    ColonnaNotePostazione_internal = New DataGridViewTextBoxColumn()
                    ColonnaNotePostazione_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaNotePostazione_internal.ValueType = "".GetType
                    ColonnaNotePostazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaNotePostazione_internal.DefaultCellStyle.Format = ""
                    ColonnaNotePostazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaNotePostazione_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaNotePostazione_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaNotePostazione_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaNotePostazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaNotePostazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaNotePostazione_internal)

                Case IndiceColonnaTabellaPostazioni.TELEFONO_2
                    ' DataPropertyName is never set, so this column is unbound. Its cells get
                    ' values only when code writes them, even if the grid has a DataSource.
                    ColonnaTelefono2_internal = New DataGridViewTextBoxColumn()
                    ColonnaTelefono2_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaTelefono2_internal.ValueType = "".GetType
                    ColonnaTelefono2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaTelefono2_internal.DefaultCellStyle.Format = ""
                    ColonnaTelefono2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaTelefono2_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaTelefono2_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaTelefono2_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaTelefono2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaTelefono2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaTelefono2_internal)

                Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE
                    ' ReadOnly is left unset on the column. Whether these cells can be edited
                    ' therefore depends on the grid's own ReadOnly setting and on any row-level
                    ' setting.
                    ColonnaTelefonoAbitazione_internal = New DataGridViewTextBoxColumn()
                    ColonnaTelefonoAbitazione_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaTelefonoAbitazione_internal.ValueType = "".GetType
                    ColonnaTelefonoAbitazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaTelefonoAbitazione_internal.DefaultCellStyle.Format = ""
                    ColonnaTelefonoAbitazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaTelefonoAbitazione_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaTelefonoAbitazione_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaTelefonoAbitazione_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaTelefonoAbitazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaTelefonoAbitazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaTelefonoAbitazione_internal)

                Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2
                    ' Width is not configured, and the user may drag the column border. Every
                    ' rebuild makes a new column, though, so a width chosen by dragging is gone
                    ' after the next call.
                    ColonnaTelefonoAbitazione2_internal = New DataGridViewTextBoxColumn()
                    ColonnaTelefonoAbitazione2_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaTelefonoAbitazione2_internal.ValueType = "".GetType
                    ColonnaTelefonoAbitazione2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaTelefonoAbitazione2_internal.DefaultCellStyle.Format = ""
                    ColonnaTelefonoAbitazione2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaTelefonoAbitazione2_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaTelefonoAbitazione2_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaTelefonoAbitazione2_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaTelefonoAbitazione2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaTelefonoAbitazione2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaTelefonoAbitazione2_internal)

                Case IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE
                    ' Frozen is not set in any Case. Every column therefore scrolls horizontally
                    ' with the others, and none stays pinned at the left edge.
                    ColonnaTelefonoMobile_internal = New DataGridViewTextBoxColumn()
                    ColonnaTelefonoMobile_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaTelefonoMobile_internal.ValueType = "".GetType
                    ColonnaTelefonoMobile_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaTelefonoMobile_internal.DefaultCellStyle.Format = ""
                    ColonnaTelefonoMobile_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaTelefonoMobile_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaTelefonoMobile_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaTelefonoMobile_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaTelefonoMobile_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaTelefonoMobile_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaTelefonoMobile_internal)

                Case IndiceColonnaTabellaPostazioni.TELEFONO_FAX
                    ColonnaTelefonoFax_internal = New DataGridViewTextBoxColumn()
                    ColonnaTelefonoFax_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaTelefonoFax_internal.ValueType = "".GetType
                    ColonnaTelefonoFax_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaTelefonoFax_internal.DefaultCellStyle.Format = ""
                    ColonnaTelefonoFax_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaTelefonoFax_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaTelefonoFax_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaTelefonoFax_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaTelefonoFax_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaTelefonoFax_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaTelefonoFax_internal)

                ' The three cost centre descriptions use image-and-text columns again, each with
                ' its own _internal member.
                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO
                    ' The three cost centre levels are separate Cases. Showing a sub level does
                    ' not require the level above it to be configured, and each level appears
                    ' wherever its own slot places it.
                    ColonnaDescrizioneCentroCosto_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneCentroCosto_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneCentroCosto_internal.ValueType = "".GetType
                    ColonnaDescrizioneCentroCosto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneCentroCosto_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneCentroCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneCentroCosto_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneCentroCosto_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneCentroCosto_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneCentroCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneCentroCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto_internal)

                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO
                    ' The image-and-text class gets the same String value type as the text box
                    ' columns. Switching a field between the two classes therefore does not change
                    ' how its values are converted on edit or compared when sorted.
                    ColonnaDescrizioneCentroSubCosto_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneCentroSubCosto_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneCentroSubCosto_internal.ValueType = "".GetType
                    ColonnaDescrizioneCentroSubCosto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneCentroSubCosto_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneCentroSubCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneCentroSubCosto_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneCentroSubCosto_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneCentroSubCosto_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneCentroSubCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneCentroSubCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto_internal)

                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                    ColonnaDescrizioneCentroSubSubCosto_internal = New DataGridViewImageAndTextColumn()
                    ' If the same IndiceColonna appears in two slots, both columns carry the same
                    ' Tag value. A search that walks the columns by Tag stops at whichever of the
                    ' two it meets first.
                    ColonnaDescrizioneCentroSubSubCosto_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneCentroSubSubCosto_internal.ValueType = "".GetType
                    ColonnaDescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneCentroSubSubCosto_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneCentroSubSubCosto_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneCentroSubSubCosto_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneCentroSubSubCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneCentroSubSubCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto_internal)

                ' Each flag description uses an image-and-text column. The note that follows it
                ' uses a text box column.
                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE
                    ' Flags 1, 2 and 3 each have a description and a note, but the pairing exists
                    ' only in the names. Each half has its own slot, so a configuration can show
                    ' one without the other or place the two far apart.
                    ColonnaDescrizioneFlag1Postazione_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneFlag1Postazione_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneFlag1Postazione_internal.ValueType = "".GetType
                    ColonnaDescrizioneFlag1Postazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneFlag1Postazione_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneFlag1Postazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneFlag1Postazione_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneFlag1Postazione_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneFlag1Postazione_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneFlag1Postazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneFlag1Postazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1Postazione_internal)

                ' This flag note is plain String text in a text box column.
                Case IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE
                    ' WrapMode is not set on this style, so whether a long note wraps onto several
                    ' lines depends on the grid's default cell style, not on this column.
                    ColonnaNoteFlag1Postazione_internal = New DataGridViewTextBoxColumn()
                    ColonnaNoteFlag1Postazione_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaNoteFlag1Postazione_internal.ValueType = "".GetType
                    ColonnaNoteFlag1Postazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaNoteFlag1Postazione_internal.DefaultCellStyle.Format = ""
                    ColonnaNoteFlag1Postazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaNoteFlag1Postazione_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaNoteFlag1Postazione_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaNoteFlag1Postazione_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaNoteFlag1Postazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaNoteFlag1Postazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1Postazione_internal)

                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE
                    ColonnaDescrizioneFlag2Postazione_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneFlag2Postazione_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneFlag2Postazione_internal.ValueType = "".GetType
                    ColonnaDescrizioneFlag2Postazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneFlag2Postazione_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneFlag2Postazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneFlag2Postazione_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneFlag2Postazione_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneFlag2Postazione_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneFlag2Postazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneFlag2Postazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2Postazione_internal)

                Case IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE
                    ColonnaNoteFlag2Postazione_internal = New DataGridViewTextBoxColumn()
                    ColonnaNoteFlag2Postazione_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaNoteFlag2Postazione_internal.ValueType = "".GetType
                    ColonnaNoteFlag2Postazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaNoteFlag2Postazione_internal.DefaultCellStyle.Format = ""
                    ColonnaNoteFlag2Postazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaNoteFlag2Postazione_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaNoteFlag2Postazione_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaNoteFlag2Postazione_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaNoteFlag2Postazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaNoteFlag2Postazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2Postazione_internal)

                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE
                    ColonnaDescrizioneFlag3Postazione_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneFlag3Postazione_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneFlag3Postazione_internal.ValueType = "".GetType
                    ColonnaDescrizioneFlag3Postazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneFlag3Postazione_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneFlag3Postazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneFlag3Postazione_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneFlag3Postazione_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneFlag3Postazione_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneFlag3Postazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneFlag3Postazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3Postazione_internal)

                Case IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE
                    ColonnaNoteFlag3Postazione_internal = New DataGridViewTextBoxColumn()
                    ColonnaNoteFlag3Postazione_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaNoteFlag3Postazione_internal.ValueType = "".GetType
                    ColonnaNoteFlag3Postazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaNoteFlag3Postazione_internal.DefaultCellStyle.Format = ""
                    ColonnaNoteFlag3Postazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaNoteFlag3Postazione_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaNoteFlag3Postazione_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaNoteFlag3Postazione_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaNoteFlag3Postazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaNoteFlag3Postazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3Postazione_internal)

                ' The TIPO_POSTAZIONE field is kept in ColonnaDescrizioneTipoPostazione_internal,
                ' as an image-and-text column.
                Case IndiceColonnaTabellaPostazioni.TIPO_POSTAZIONE
                    ColonnaDescrizioneTipoPostazione_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneTipoPostazione_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneTipoPostazione_internal.ValueType = "".GetType
                    ColonnaDescrizioneTipoPostazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneTipoPostazione_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneTipoPostazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneTipoPostazione_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneTipoPostazione_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneTipoPostazione_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneTipoPostazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneTipoPostazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoPostazione_internal)

                ' This is the first Boolean field, typed Boolean on a plain text box column. It is
                ' one of the three cases whose Add is guarded.
                Case IndiceColonnaTabellaPostazioni.ATTIVA_ASSISTENZA
                    ColonnaAttivaAssistenza_internal = New DataGridViewTextBoxColumn()
                    ColonnaAttivaAssistenza_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ' Boolean values in a text box column are shown as the text True or False, not
                    ' as a check box. MiddleCenter centres that text in the cell.
                    ColonnaAttivaAssistenza_internal.ValueType = New Boolean().GetType
                    ' Boolean cells get the same regular-weight copy of the grid font as the text
                    ' columns. Their True or False text therefore matches the neighbouring cells
                    ' in family and size.
                    ColonnaAttivaAssistenza_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaAttivaAssistenza_internal.DefaultCellStyle.Format = ""
                    ColonnaAttivaAssistenza_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ColonnaAttivaAssistenza_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaAttivaAssistenza_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaAttivaAssistenza_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaAttivaAssistenza_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaAttivaAssistenza_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' Every exception from Add is swallowed here. A failed add leaves this column
                    ' out of the grid, and the loop goes on to the next slot.
                    ' ColonnaAttivaAssistenza_internal was already assigned above, so it still
                    ' refers to the new column even when that column never reached the grid. In
                    ' that case its DataGridView property is Nothing, and code that uses the field
                    ' cannot assume the column is on screen. Only this case and the two other Try
                    ' blocks below behave this way. An exception from any other Add leaves the
                    ' method at once, with the columns added so far.
                    Try
                        ' lmdErr is caught but not read, so the reason for a failed add is not
                        ' kept. What remains is a column absent from the grid while its member is
                        ' set.
                        GrigliaDatiVB.Columns.Add(ColonnaAttivaAssistenza_internal)
                    Catch lmdErr As Exception
                        'Errore derivante dal fatto che il campo potrebbe essere già stato aggiunto.
                    End Try

                ' The supplier, contract, priority, coverage and support group descriptions that
                ' follow all use image-and-text columns with String values.
                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FORNITORE_SUPPORTO
                    ColonnaDescrizioneFornitoreSupporto_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneFornitoreSupporto_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneFornitoreSupporto_internal.ValueType = "".GetType
                    ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneFornitoreSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneFornitoreSupporto_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneFornitoreSupporto_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneFornitoreSupporto_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneFornitoreSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneFornitoreSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreSupporto_internal)

                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO
                    ColonnaDescrizioneContratto_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneContratto_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneContratto_internal.ValueType = "".GetType
                    ColonnaDescrizioneContratto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneContratto_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneContratto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneContratto_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneContratto_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneContratto_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneContratto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneContratto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto_internal)

                ' The member for this field is ColonnaDescrizionePriorità_internal, with an
                ' accented final letter.
                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PRIORITA
                    ' The accented letter is part of an ordinary identifier. The source has to be
                    ' saved in an encoding that keeps it, or this name no longer matches the
                    ' member's declaration.
                    ColonnaDescrizionePriorità_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizionePriorità_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizionePriorità_internal.ValueType = "".GetType
                    ColonnaDescrizionePriorità_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizionePriorità_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizionePriorità_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizionePriorità_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizionePriorità_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizionePriorità_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizionePriorità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizionePriorità_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità_internal)

                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_COPERTURA
                    ColonnaDescrizioneCopertura_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneCopertura_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneCopertura_internal.ValueType = "".GetType
                    ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneCopertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneCopertura_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneCopertura_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneCopertura_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneCopertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneCopertura_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura_internal)

                ' The first-level support type is kept in
                ' ColonnaDescrizioneTipoSupporto1_internal, and the second level in
                ' ColonnaDescrizioneTipoSupporto2_internal.
                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO
                    ColonnaDescrizioneTipoSupporto1_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneTipoSupporto1_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneTipoSupporto1_internal.ValueType = "".GetType
                    ColonnaDescrizioneTipoSupporto1_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneTipoSupporto1_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneTipoSupporto1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneTipoSupporto1_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneTipoSupporto1_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneTipoSupporto1_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneTipoSupporto1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneTipoSupporto1_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSupporto1_internal)

                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO
                    ColonnaDescrizioneTipoSupporto2_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneTipoSupporto2_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneTipoSupporto2_internal.ValueType = "".GetType
                    ColonnaDescrizioneTipoSupporto2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneTipoSupporto2_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneTipoSupporto2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneTipoSupporto2_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneTipoSupporto2_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneTipoSupporto2_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneTipoSupporto2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneTipoSupporto2_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSupporto2_internal)

                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_GRUPPO_SUPPORTO
                    ColonnaDescrizioneGruppoSupporto_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneGruppoSupporto_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDescrizioneGruppoSupporto_internal.ValueType = "".GetType
                    ColonnaDescrizioneGruppoSupporto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDescrizioneGruppoSupporto_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneGruppoSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneGruppoSupporto_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDescrizioneGruppoSupporto_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDescrizioneGruppoSupporto_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDescrizioneGruppoSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneGruppoSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto_internal)

                ' Like ATTIVA_ASSISTENZA, this is a Boolean in a text box column, shown as centred
                ' True or False text.
                Case IndiceColonnaTabellaPostazioni.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                    ColonnaAttivaAggiornamentoAutomatico_internal = New DataGridViewTextBoxColumn()
                    ColonnaAttivaAggiornamentoAutomatico_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ' New Boolean() is False, but only its type is used. ValueType becomes
                    ' System.Boolean, and the False value itself is discarded.
                    ColonnaAttivaAggiornamentoAutomatico_internal.ValueType = New Boolean().GetType
                    ColonnaAttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaAttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Format = ""
                    ColonnaAttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ColonnaAttivaAggiornamentoAutomatico_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaAttivaAggiornamentoAutomatico_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaAttivaAggiornamentoAutomatico_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaAttivaAggiornamentoAutomatico_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ' With a Boolean value type and no format, text typed into a cell must parse
                    ' as a Boolean, such as True or False. Any other input makes the grid raise
                    ' its DataError event instead of storing the value.
                    ColonnaAttivaAggiornamentoAutomatico_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' The same swallowing applies as for ATTIVA_ASSISTENZA. On any exception the
                    ' column stays out of the grid, and
                    ' ColonnaAttivaAggiornamentoAutomatico_internal still points to the unattached
                    ' column. The remaining slots are still processed.
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaAttivaAggiornamentoAutomatico_internal)
                    Catch lmdErr As Exception
                        'Errore derivante dal fatto che il campo potrebbe essere già stato aggiunto.
                    End Try

                ' This is one of the two DateTime fields. It takes the shared date-time format and
                ' is right aligned.
                Case IndiceColonnaTabellaPostazioni.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                    ' This DateTime field also lives in a text box column. Text typed into a cell
                    ' is converted back to DateTime on commit, and text that does not parse as a
                    ' date makes the grid raise DataError.
                    ColonnaDataUltimoAggiornamentoAutomatico_internal = New DataGridViewTextBoxColumn()
                    ColonnaDataUltimoAggiornamentoAutomatico_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ' Date.Now is read only to obtain its type. ValueType becomes System.DateTime,
                    ' and the current time itself is discarded.
                    ColonnaDataUltimoAggiornamentoAutomatico_internal.ValueType = Date.Now.GetType
                    ColonnaDataUltimoAggiornamentoAutomatico_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' The format string is read from ChiaviRegistro_public when the header is
                    ' built and is kept on the column. A later change to that member shows up only
                    ' after the next rebuild. The format affects DateTime cell values; a value
                    ' held as a string is shown as it is.
                    ColonnaDataUltimoAggiornamentoAutomatico_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    ' MiddleRight puts the dates against the right edge of the cell. When the
                    ' format gives every value the same length, the characters line up from row to
                    ' row.
                    ColonnaDataUltimoAggiornamentoAutomatico_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ColonnaDataUltimoAggiornamentoAutomatico_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDataUltimoAggiornamentoAutomatico_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDataUltimoAggiornamentoAutomatico_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDataUltimoAggiornamentoAutomatico_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ' Values held as DateTime sort chronologically on a header click.
                    ' DATA_MODIFICA behaves differently: its String values sort as text.
                    ColonnaDataUltimoAggiornamentoAutomatico_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' The same rule applies again. A failed add is silent,
                    ' ColonnaDataUltimoAggiornamentoAutomatico_internal keeps the unattached
                    ' column, and the loop continues with the next configured field.
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaDataUltimoAggiornamentoAutomatico_internal)
                    Catch lmdErr As Exception
                        'Errore derivante dal fatto che il campo potrebbe essere già stato aggiunto.
                    End Try

                ' DIPARTIMENTO is plain String text in a text box column.
                Case IndiceColonnaTabellaPostazioni.DIPARTIMENTO
                    ColonnaDipartimento_internal = New DataGridViewTextBoxColumn()
                    ColonnaDipartimento_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDipartimento_internal.ValueType = "".GetType
                    ColonnaDipartimento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaDipartimento_internal.DefaultCellStyle.Format = ""
                    ColonnaDipartimento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDipartimento_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDipartimento_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDipartimento_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDipartimento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDipartimento_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDipartimento_internal)

                ' This field is kept in ColonnaPostazioneManager_internal, as an image-and-text
                ' column.
                Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE_MANAGER
                    ColonnaPostazioneManager_internal = New DataGridViewImageAndTextColumn()
                    ColonnaPostazioneManager_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaPostazioneManager_internal.ValueType = "".GetType
                    ColonnaPostazioneManager_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaPostazioneManager_internal.DefaultCellStyle.Format = ""
                    ColonnaPostazioneManager_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaPostazioneManager_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaPostazioneManager_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaPostazioneManager_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaPostazioneManager_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaPostazioneManager_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaPostazioneManager_internal)

                ' This is plain String text in a text box column.
                Case IndiceColonnaTabellaPostazioni.MATRICOLA_AZIENDALE
                    ColonnaMatricolaAziendale_internal = New DataGridViewTextBoxColumn()
                    ColonnaMatricolaAziendale_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaMatricolaAziendale_internal.ValueType = "".GetType
                    ColonnaMatricolaAziendale_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaMatricolaAziendale_internal.DefaultCellStyle.Format = ""
                    ColonnaMatricolaAziendale_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaMatricolaAziendale_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaMatricolaAziendale_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaMatricolaAziendale_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaMatricolaAziendale_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ' Stored as text, numbers in this column sort character by character. "100"
                    ' comes before "20", because "1" precedes "2".
                    ColonnaMatricolaAziendale_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaMatricolaAziendale_internal)

                ' The SWPUBLIC field is kept in ColonnaMostraInRubrica_internal. Like the other
                ' Boolean fields, it sits in a text box column and shows centred True or False
                ' text.
                Case IndiceColonnaTabellaPostazioni.SWPUBLIC
                    ColonnaMostraInRubrica_internal = New DataGridViewTextBoxColumn()
                    ColonnaMostraInRubrica_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaMostraInRubrica_internal.ValueType = New Boolean().GetType
                    ColonnaMostraInRubrica_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaMostraInRubrica_internal.DefaultCellStyle.Format = ""
                    ColonnaMostraInRubrica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ColonnaMostraInRubrica_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaMostraInRubrica_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaMostraInRubrica_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaMostraInRubrica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaMostraInRubrica_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaMostraInRubrica_internal)

                ' PREFISSO is held as String, so its value is shown exactly as supplied.
                Case IndiceColonnaTabellaPostazioni.PREFISSO
                    ColonnaPrefisso_internal = New DataGridViewTextBoxColumn()
                    ColonnaPrefisso_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaPrefisso_internal.ValueType = "".GetType
                    ColonnaPrefisso_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaPrefisso_internal.DefaultCellStyle.Format = ""
                    ColonnaPrefisso_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaPrefisso_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaPrefisso_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaPrefisso_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaPrefisso_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaPrefisso_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaPrefisso_internal)

                Case IndiceColonnaTabellaPostazioni.RUOLO
                    ColonnaRuolo_internal = New DataGridViewTextBoxColumn()
                    ColonnaRuolo_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaRuolo_internal.ValueType = "".GetType
                    ColonnaRuolo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaRuolo_internal.DefaultCellStyle.Format = ""
                    ColonnaRuolo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaRuolo_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaRuolo_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaRuolo_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaRuolo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaRuolo_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaRuolo_internal)

                ' This field is declared as DateTime, with the same shared format and right
                ' alignment as DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO. Its Add has no Try around it.
                Case IndiceColonnaTabellaPostazioni.DATA_SCADENZA_ELEMENTO
                    ColonnaDataScadenzaElemento_internal = New DataGridViewTextBoxColumn()
                    ColonnaDataScadenzaElemento_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaDataScadenzaElemento_internal.ValueType = Date.Now.GetType
                    ColonnaDataScadenzaElemento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ' FormatoDataOraBreve is applied through DateTime formatting with the style's
                    ' FormatProvider, which is not set here. The current culture therefore decides
                    ' month names, separators and the other culture-dependent parts of the output.
                    ColonnaDataScadenzaElemento_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    ColonnaDataScadenzaElemento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ColonnaDataScadenzaElemento_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaDataScadenzaElemento_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaDataScadenzaElemento_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaDataScadenzaElemento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDataScadenzaElemento_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaElemento_internal)

                ' This Boolean field is in a text box column with centred text. Its Add has no
                ' Try, so an exception here does leave the method.
                Case IndiceColonnaTabellaPostazioni.SW_POSTAZIONE_PREDEFINITA
                    ColonnaSwPostazionePredefinita_internal = New DataGridViewTextBoxColumn()
                    ColonnaSwPostazionePredefinita_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ' A cell whose value is Nothing or DBNull shows the style's NullValue, which
                    ' is left at its empty default. A missing value therefore appears blank rather
                    ' than as False.
                    ColonnaSwPostazionePredefinita_internal.ValueType = New Boolean().GetType
                    ColonnaSwPostazionePredefinita_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaSwPostazionePredefinita_internal.DefaultCellStyle.Format = ""
                    ColonnaSwPostazionePredefinita_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ColonnaSwPostazionePredefinita_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaSwPostazionePredefinita_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaSwPostazionePredefinita_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaSwPostazionePredefinita_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaSwPostazionePredefinita_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    GrigliaDatiVB.Columns.Add(ColonnaSwPostazionePredefinita_internal)

                ' SIP is plain String text in a text box column. It is the last field handled.
                Case IndiceColonnaTabellaPostazioni.SIP
                    ColonnaSIP_internal = New DataGridViewTextBoxColumn()
                    ColonnaSIP_internal.Tag = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IndiceColonna
                    ColonnaSIP_internal.ValueType = "".GetType
                    ColonnaSIP_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ColonnaSIP_internal.DefaultCellStyle.Format = ""
                    ColonnaSIP_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaSIP_internal.HeaderText = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).IntestazioneColonna
                    ColonnaSIP_internal.Name = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).NomeColonna.ToUpper
                    ColonnaSIP_internal.Visible = TabellaPostazioni_internal.ColonnaPerOrdine(lmdIndice).SwMostraColonna
                    ColonnaSIP_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaSIP_internal.SortMode = DataGridViewColumnSortMode.Automatic

                    ' The Select ends after SIP, but the loop does not. After this Case the loop
                    ' moves on to the next slot, until ULTIMA_COLONNA has been handled.
                    GrigliaDatiVB.Columns.Add(ColonnaSIP_internal)

            End Select

        Next

    End Sub

#End Region

End Class
