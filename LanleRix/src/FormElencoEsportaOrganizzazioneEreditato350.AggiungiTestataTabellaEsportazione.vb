' Builds the header of the grid that this export form fills: 90 column objects held by the form
' each get a value type, font, alignment, caption, Name, visibility, sizing and sort mode, and are
' then appended to GrigliaDatiVB one after another. The columns form three consecutive blocks:
' organisation levels, then workstation data, then hardware data. Many workstation and hardware
' captions share their first word and differ only by a bracketed suffix taken from the Postazione
' or Oggetto_hardware resource. Captions are read from My.Resources when the method runs, and
' Names come from constants, so code can find a column either by constant or by position. Both
' rows and columns are emptied first, so the method can be run again on the same form, but any
' rows added before a run are lost and must be filled after it.
Partial Public Class FormElencoEsportaOrganizzazioneEreditato350
    Inherits FormMDIChildGenerico

#Region "METODI CLASSE"

#Region "Griglia"

    ''' <summary>
    ''' Rebuilds the export grid's column set from scratch, in a fixed order. After the two Clear
    ''' calls the first Add gets index 0, so the 90 columns end up at indices 0 to 89 in the order
    ''' they appear below. Code that reads cells by position depends on this order. Code that reads
    ''' them by Name does not.
    ''' </summary>
    Private Sub AggiungiTestataTabellaEsportazione()

        ' The grid must not have a DataSource here, because WinForms raises
        ' InvalidOperationException when Rows.Clear is called on a bound DataGridView.
        GrigliaDatiVB.Rows.Clear()
        ' Emptying Columns is what lets this method run more than once. The column objects are
        ' fields that are reused on every call, and WinForms raises InvalidOperationException when
        ' a column that already belongs to the grid is added to it again.
        GrigliaDatiVB.Columns.Clear()

        '****************
        ' colonne Organizzazione
        '****************
        ColonnaOrganizzazione_DescrizioneOrganizzazione_internal.ValueType = GetType(System.String)
        ' The Organizzazione block takes indices 0 to 5, in the order Organizzazione, Area, Sito,
        ' Building, Piano, Room.
        ColonnaOrganizzazione_DescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' DefaultCellStyle belongs to the column object, not to the grid. The style set in this
        ' block stays with the column after Columns.Clear removes it and is still there when the
        ' column is added again.
        ColonnaOrganizzazione_DescrizioneOrganizzazione_internal.DefaultCellStyle.Format = ""
        ' Alignment, visibility, sizing and sorting are written on every run. The column objects
        ' persist between runs, so any change made to them since the last run is overwritten here.
        ColonnaOrganizzazione_DescrizioneOrganizzazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is read from the resources under the current UI culture at the time of the
        ' call. Running the method again after a culture change picks up the new language.
        ColonnaOrganizzazione_DescrizioneOrganizzazione_internal.HeaderText = My.Resources.Organizzazione
        ' Name, not HeaderText, is the stable key for finding this column. HeaderText changes with
        ' the language, and some captions below are built from several resources.
        ColonnaOrganizzazione_DescrizioneOrganizzazione_internal.Name = NOME_COLONNA_ORGANIZZAZIONE_DESCRIZIONE
        ' Visible does not change positions. A column set to False here would still take index 0,
        ' and the 89 columns after it would keep their indices. Positional reads would still work
        ' while the user saw one column fewer.
        ColonnaOrganizzazione_DescrizioneOrganizzazione_internal.Visible = True
        ' With NotSet, this column's width follows GrigliaDatiVB.AutoSizeColumnsMode instead of a
        ' mode of its own.
        ColonnaOrganizzazione_DescrizioneOrganizzazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' With Automatic, clicking the header sorts the rows by this column. Adding a column with
        ' this mode raises InvalidOperationException if the grid's SelectionMode is
        ' FullColumnSelect or ColumnHeaderSelect.
        ColonnaOrganizzazione_DescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' The CType is a widening conversion to the base column type and changes nothing at
        ' runtime. Add appends, so this column takes index 0.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOrganizzazione_DescrizioneOrganizzazione_internal, DataGridViewColumn))

        ' Index 1.
        ColonnaArea_DescrizioneArea_internal.ValueType = GetType(System.String)
        ' FontStyle.Regular is zero, so the Or adds no bit and the copy keeps the grid's own
        ' style: a bold grid font gives bold cells here. The grid Font is read now. Because the
        ' column style then holds its own Font, a later change to GrigliaDatiVB.Font does not
        ' reach these cells until the method runs again.
        ColonnaArea_DescrizioneArea_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaArea_DescrizioneArea_internal.DefaultCellStyle.Format = ""
        ' MiddleLeft centres the text vertically in the row and puts it against the left edge.
        ' Every one of the 90 columns uses it, the numeric and Boolean ones included.
        ColonnaArea_DescrizioneArea_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Each My.Resources property does a fresh resource lookup when it is read, so the caption
        ' is the text that the resource culture gives at this moment, not a value cached by the
        ' form.
        ColonnaArea_DescrizioneArea_internal.HeaderText = My.Resources.Area
        ' A lookup such as Columns(NOME_COLONNA_AREA_DESCRIZIONE) reaches this column only if no
        ' other column added here carries the same string. The 90 Name constants therefore need
        ' distinct values.
        ColonnaArea_DescrizioneArea_internal.Name = NOME_COLONNA_AREA_DESCRIZIONE
        ColonnaArea_DescrizioneArea_internal.Visible = True
        ColonnaArea_DescrizioneArea_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaArea_DescrizioneArea_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Columns.Add returns the index it assigned, and that value is not kept here. The call
        ' order already fixes it, and on a grid emptied by the Clear calls this call yields 1.
        GrigliaDatiVB.Columns.Add(CType(ColonnaArea_DescrizioneArea_internal, DataGridViewColumn))

        ' Index 2.
        ColonnaSito_DescrizioneSito_internal.ValueType = GetType(System.String)
        ' Each block builds a new Font from the grid's current Font. One run therefore creates one
        ' Font per column, 90 in all, each equal to the grid's in family, size and style.
        ColonnaSito_DescrizioneSito_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaSito_DescrizioneSito_internal.DefaultCellStyle.Format = ""
        ColonnaSito_DescrizioneSito_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from a single resource. After a culture change and a rebuild only this
        ' text changes, while the Name and index 2 stay the same.
        ColonnaSito_DescrizioneSito_internal.HeaderText = My.Resources.Sito
        ColonnaSito_DescrizioneSito_internal.Name = NOME_COLONNA_SITO_DESCRIZIONE
        ColonnaSito_DescrizioneSito_internal.Visible = True
        ColonnaSito_DescrizioneSito_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaSito_DescrizioneSito_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Sito sits between Area and Building. Swapping two Add blocks would swap their indices
        ' without raising any error, so a positional reader would silently get the wrong column.
        GrigliaDatiVB.Columns.Add(CType(ColonnaSito_DescrizioneSito_internal, DataGridViewColumn))

        ' Index 3.
        ColonnaBuilding_DescrizioneBuilding_internal.ValueType = GetType(System.String)
        ColonnaBuilding_DescrizioneBuilding_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaBuilding_DescrizioneBuilding_internal.DefaultCellStyle.Format = ""
        ColonnaBuilding_DescrizioneBuilding_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is a plain resource with no bracketed part, as for every column of the
        ' Organizzazione block.
        ColonnaBuilding_DescrizioneBuilding_internal.HeaderText = My.Resources.Building
        ColonnaBuilding_DescrizioneBuilding_internal.Name = NOME_COLONNA_BUILDING_DESCRIZIONE
        ColonnaBuilding_DescrizioneBuilding_internal.Visible = True
        ColonnaBuilding_DescrizioneBuilding_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaBuilding_DescrizioneBuilding_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' An Add missing or added before this call would shift this column and every later one by
        ' the same amount. That breaks readers that use positions but not readers that use Name.
        GrigliaDatiVB.Columns.Add(CType(ColonnaBuilding_DescrizioneBuilding_internal, DataGridViewColumn))

        ' Index 4.
        ColonnaPiano_DescrizionePiano_internal.ValueType = GetType(System.String)
        ColonnaPiano_DescrizionePiano_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPiano_DescrizionePiano_internal.DefaultCellStyle.Format = ""
        ColonnaPiano_DescrizionePiano_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is the Piano resource alone. Organisation captions never get a suffix,
        ' because no other block has a column with the same caption word.
        ColonnaPiano_DescrizionePiano_internal.HeaderText = My.Resources.Piano
        ColonnaPiano_DescrizionePiano_internal.Name = NOME_COLONNA_PIANO_DESCRIZIONE
        ColonnaPiano_DescrizionePiano_internal.Visible = True
        ColonnaPiano_DescrizionePiano_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPiano_DescrizionePiano_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' After this call Columns.Count is 5, and the next Add returns 5.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPiano_DescrizionePiano_internal, DataGridViewColumn))

        ' Index 5, the last column of the Organizzazione block.
        ColonnaRoom_DescrizioneRoom_internal.ValueType = GetType(System.String)
        ColonnaRoom_DescrizioneRoom_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaRoom_DescrizioneRoom_internal.DefaultCellStyle.Format = ""
        ColonnaRoom_DescrizioneRoom_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaRoom_DescrizioneRoom_internal.HeaderText = My.Resources.Room
        ' This constant is how code that fills the grid finds the room column, whatever language
        ' the header shows.
        ColonnaRoom_DescrizioneRoom_internal.Name = NOME_COLONNA_ROOM_DESCRIZIONE
        ColonnaRoom_DescrizioneRoom_internal.Visible = True
        ColonnaRoom_DescrizioneRoom_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaRoom_DescrizioneRoom_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Columns.Count becomes 6 here, so the first Postazione column gets index 6 from its Add.
        GrigliaDatiVB.Columns.Add(CType(ColonnaRoom_DescrizioneRoom_internal, DataGridViewColumn))

        '****************
        ' colonne Postazione
        '****************
        ColonnaPostazione_MatricolaAziendale_internal.ValueType = GetType(System.String)
        ' The Postazione block takes indices 6 to 35. This column, the user's badge number, is
        ' index 6.
        ColonnaPostazione_MatricolaAziendale_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_MatricolaAziendale_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_MatricolaAziendale_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption resource is Matricola_utente. The hardware column at index 73 uses the
        ' separate Matricola resource, so the two headers never share their text, and their Name
        ' constants differ too.
        ColonnaPostazione_MatricolaAziendale_internal.HeaderText = My.Resources.Matricola_utente
        ColonnaPostazione_MatricolaAziendale_internal.Name = NOME_COLONNA_POSTAZIONE_MATRICOLA_AZIENDALE
        ColonnaPostazione_MatricolaAziendale_internal.Visible = True
        ColonnaPostazione_MatricolaAziendale_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_MatricolaAziendale_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Index 6 is the first of the 30 Postazione columns, which run from 6 to 35.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_MatricolaAziendale_internal, DataGridViewColumn))

        ' Index 7.
        ColonnaPostazione_DescrizionePostazione_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizionePostazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizionePostazione_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizionePostazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The Postazione resource here is also the bracketed suffix of the captions at indices 17
        ' to 34. Editing that one resource changes this header and 18 others at once.
        ColonnaPostazione_DescrizionePostazione_internal.HeaderText = My.Resources.Postazione
        ColonnaPostazione_DescrizionePostazione_internal.Name = NOME_COLONNA_POSTAZIONE_DESCRIZIONE
        ColonnaPostazione_DescrizionePostazione_internal.Visible = True
        ColonnaPostazione_DescrizionePostazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizionePostazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizionePostazione_internal, DataGridViewColumn))

        ' Index 8. Telephone numbers are kept as String, so leading zeros, a leading "+", spaces
        ' and separators are all preserved. Sorting is textual, not numeric.
        ColonnaPostazione_Telefono_internal.ValueType = GetType(System.String)
        ColonnaPostazione_Telefono_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_Telefono_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_Telefono_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Index 9 reuses this same resource with a literal suffix, so a change to the Telefono
        ' resource alters both phone headers.
        ColonnaPostazione_Telefono_internal.HeaderText = My.Resources.Telefono
        ColonnaPostazione_Telefono_internal.Name = NOME_COLONNA_POSTAZIONE_TELEFONO
        ColonnaPostazione_Telefono_internal.Visible = True
        ColonnaPostazione_Telefono_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_Telefono_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' The first number is added just before the second, so the two phone columns sit side by
        ' side at 8 and 9.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_Telefono_internal, DataGridViewColumn))

        ' Index 9, the second phone number.
        ColonnaPostazione_Telefono2_internal.ValueType = GetType(System.String)
        ColonnaPostazione_Telefono2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_Telefono2_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_Telefono2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The " (2)" suffix is a literal and is not translated. The two phone captions differ only
        ' by this suffix, giving "<Telefono>" and "<Telefono> (2)".
        ColonnaPostazione_Telefono2_internal.HeaderText = My.Resources.Telefono & " (2)"
        ' The caption suffix only helps the user. Code tells index 8 and index 9 apart by this
        ' Name constant or by their positions.
        ColonnaPostazione_Telefono2_internal.Name = NOME_COLONNA_POSTAZIONE_TELEFONO_2
        ColonnaPostazione_Telefono2_internal.Visible = True
        ColonnaPostazione_Telefono2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_Telefono2_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_Telefono2_internal, DataGridViewColumn))

        ' Index 10.
        ColonnaPostazione_TelefonoMobile_internal.ValueType = GetType(System.String)
        ColonnaPostazione_TelefonoMobile_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_TelefonoMobile_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_TelefonoMobile_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Telefono_mobile, a resource of its own, not from Telefono with a
        ' suffix. Changing the Telefono resource therefore leaves this header untouched.
        ColonnaPostazione_TelefonoMobile_internal.HeaderText = My.Resources.Telefono_mobile
        ColonnaPostazione_TelefonoMobile_internal.Name = NOME_COLONNA_POSTAZIONE_TELEFONO_MOBILE
        ColonnaPostazione_TelefonoMobile_internal.Visible = True
        ColonnaPostazione_TelefonoMobile_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_TelefonoMobile_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_TelefonoMobile_internal, DataGridViewColumn))

        ' Index 11.
        ColonnaPostazione_TelefonoFax_internal.ValueType = GetType(System.String)
        ColonnaPostazione_TelefonoFax_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_TelefonoFax_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_TelefonoFax_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption resource is Fax, although the field name places this column among the phone
        ' columns at 8 to 13.
        ColonnaPostazione_TelefonoFax_internal.HeaderText = My.Resources.Fax
        ColonnaPostazione_TelefonoFax_internal.Name = NOME_COLONNA_POSTAZIONE_TELEFONO_FAX
        ColonnaPostazione_TelefonoFax_internal.Visible = True
        ColonnaPostazione_TelefonoFax_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_TelefonoFax_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' After this Add the phone-type columns fill indices 8 to 11, and the two home numbers
        ' follow at 12 and 13.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_TelefonoFax_internal, DataGridViewColumn))

        ' Index 12.
        ColonnaPostazione_TelefonoAbitazione_internal.ValueType = GetType(System.String)
        ColonnaPostazione_TelefonoAbitazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_TelefonoAbitazione_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_TelefonoAbitazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Index 13 builds its caption from this same resource plus a literal suffix, so both
        ' home-number headers follow any change to Telefono_abitazione.
        ColonnaPostazione_TelefonoAbitazione_internal.HeaderText = My.Resources.Telefono_abitazione
        ColonnaPostazione_TelefonoAbitazione_internal.Name = NOME_COLONNA_POSTAZIONE_TELEFONO_ABITAZIONE
        ColonnaPostazione_TelefonoAbitazione_internal.Visible = True
        ColonnaPostazione_TelefonoAbitazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_TelefonoAbitazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_TelefonoAbitazione_internal, DataGridViewColumn))

        ' Index 13.
        ColonnaPostazione_TelefonoAbitazione2_internal.ValueType = GetType(System.String)
        ColonnaPostazione_TelefonoAbitazione2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_TelefonoAbitazione2_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_TelefonoAbitazione2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Same unlocalised " (2)" suffix as the second phone number, giving "<Telefono_abitazione>
        ' (2)".
        ColonnaPostazione_TelefonoAbitazione2_internal.HeaderText = My.Resources.Telefono_abitazione & " (2)"
        ' As with index 9, this Name, not the caption, identifies the second home number in code.
        ColonnaPostazione_TelefonoAbitazione2_internal.Name = NOME_COLONNA_POSTAZIONE_TELEFONO_ABITAZIONE_2
        ColonnaPostazione_TelefonoAbitazione2_internal.Visible = True
        ColonnaPostazione_TelefonoAbitazione2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_TelefonoAbitazione2_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Index 13 closes the six phone-type columns, 8 to 13. All of them are String and all are
        ' left-aligned.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_TelefonoAbitazione2_internal, DataGridViewColumn))

        ' Index 14.
        ColonnaPostazione_EMail_internal.ValueType = GetType(System.String)
        ColonnaPostazione_EMail_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_EMail_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_EMail_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from the eMail resource. The address is kept as text, so it is shown
        ' as stored and sorted as text.
        ColonnaPostazione_EMail_internal.HeaderText = My.Resources.eMail
        ColonnaPostazione_EMail_internal.Name = NOME_COLONNA_POSTAZIONE_EMAIL
        ColonnaPostazione_EMail_internal.Visible = True
        ColonnaPostazione_EMail_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_EMail_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_EMail_internal, DataGridViewColumn))

        ' Index 15.
        ColonnaPostazione_Dipartimento_internal.ValueType = GetType(System.String)
        ColonnaPostazione_Dipartimento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_Dipartimento_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_Dipartimento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Dipartimento is a plain caption with no bracketed suffix, like every column from 6 to
        ' 16.
        ColonnaPostazione_Dipartimento_internal.HeaderText = My.Resources.Dipartimento
        ColonnaPostazione_Dipartimento_internal.Name = NOME_COLONNA_POSTAZIONE_DIPARTIMENTO
        ColonnaPostazione_Dipartimento_internal.Visible = True
        ColonnaPostazione_Dipartimento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_Dipartimento_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_Dipartimento_internal, DataGridViewColumn))

        ' Index 16.
        ColonnaPostazione_UtenteDominioAssociato_internal.ValueType = GetType(System.String)
        ColonnaPostazione_UtenteDominioAssociato_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_UtenteDominioAssociato_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_UtenteDominioAssociato_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption resource is Utente_associato. Index 16 is the last workstation column before
        ' the cost-centre group, and the last whose caption has no bracketed part.
        ColonnaPostazione_UtenteDominioAssociato_internal.HeaderText = My.Resources.Utente_associato
        ColonnaPostazione_UtenteDominioAssociato_internal.Name = NOME_COLONNA_POSTAZIONE_UTENTE_DOMINIO_ASSOCIATO
        ColonnaPostazione_UtenteDominioAssociato_internal.Visible = True
        ColonnaPostazione_UtenteDominioAssociato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_UtenteDominioAssociato_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Columns.Count is 17 after this call, so the first cost-centre column takes index 17.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_UtenteDominioAssociato_internal, DataGridViewColumn))

        ' Indices 17, 18 and 19 hold the three cost-centre levels of the workstation, first,
        ' second and third in that order. The hardware block repeats the same three levels at
        ' indices 41 to 43.
        ColonnaPostazione_DescrizioneCentroCosto_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizioneCentroCosto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizioneCentroCosto_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizioneCentroCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is composed as "<Centro_di_costo> (<Primo_livello>, <Postazione>)". The
        ' Postazione part tells these apart from the hardware cost-centre columns, which have the
        ' same level words.
        ColonnaPostazione_DescrizioneCentroCosto_internal.HeaderText = My.Resources.Centro_di_costo & " (" & My.Resources.Primo_livello & ", " & My.Resources.Postazione & ")"
        ' This constant is distinct from the hardware first-level constant used at index 41,
        ' although both captions begin with the same Centro_di_costo and Primo_livello text.
        ColonnaPostazione_DescrizioneCentroCosto_internal.Name = NOME_COLONNA_POSTAZIONE_DESCRIZIONE_CENTRO_COSTO
        ColonnaPostazione_DescrizioneCentroCosto_internal.Visible = True
        ColonnaPostazione_DescrizioneCentroCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizioneCentroCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizioneCentroCosto_internal, DataGridViewColumn))

        ' Index 18, second cost-centre level.
        ColonnaPostazione_DescrizioneCentroSubCosto_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizioneCentroSubCosto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizioneCentroSubCosto_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizioneCentroSubCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Same pattern as the first level, with <Secondo_livello> as the level word.
        ColonnaPostazione_DescrizioneCentroSubCosto_internal.HeaderText = My.Resources.Centro_di_costo & " (" & My.Resources.Secondo_livello & ", " & My.Resources.Postazione & ")"
        ' The second-level constant is separate from the hardware one used at index 42, which has
        ' the same caption words apart from the suffix.
        ColonnaPostazione_DescrizioneCentroSubCosto_internal.Name = NOME_COLONNA_POSTAZIONE_DESCRIZIONE_CENTRO_SUB_COSTO
        ColonnaPostazione_DescrizioneCentroSubCosto_internal.Visible = True
        ColonnaPostazione_DescrizioneCentroSubCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizioneCentroSubCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizioneCentroSubCosto_internal, DataGridViewColumn))

        ' Index 19, third cost-centre level.
        ColonnaPostazione_DescrizioneCentroSubSubCosto_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Same pattern, with <Terzo_livello> as the level word.
        ColonnaPostazione_DescrizioneCentroSubSubCosto_internal.HeaderText = My.Resources.Centro_di_costo & " (" & My.Resources.Terzo_livello & ", " & My.Resources.Postazione & ")"
        ColonnaPostazione_DescrizioneCentroSubSubCosto_internal.Name = NOME_COLONNA_POSTAZIONE_DESCRIZIONE_CENTRO_SUB_SUB_COSTO
        ColonnaPostazione_DescrizioneCentroSubSubCosto_internal.Visible = True
        ColonnaPostazione_DescrizioneCentroSubSubCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizioneCentroSubSubCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' The count reaches 20 here, so the Boolean columns of this block start at index 20.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizioneCentroSubSubCosto_internal, DataGridViewColumn))

        ' Index 20. The first Boolean column. Its values are True or False and it has no format
        ' string.
        ColonnaPostazione_AttivaAssistenza_internal.ValueType = GetType(System.Boolean)
        ColonnaPostazione_AttivaAssistenza_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_AttivaAssistenza_internal.DefaultCellStyle.Format = ""
        ' The alignment does not depend on ValueType. The Boolean columns get MiddleLeft like the
        ' text columns.
        ColonnaPostazione_AttivaAssistenza_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Assistenza> (<Postazione>)". The hardware column at index 57 has the
        ' bare "<Assistenza>" caption, so the suffix is what tells the two apart on screen.
        ColonnaPostazione_AttivaAssistenza_internal.HeaderText = My.Resources.Assistenza & " (" & My.Resources.Postazione & ")"
        ' This Name is what separates the column from NOME_COLONNA_HARDWARE_ATTIVA_ASSISTENZA at
        ' index 57, whose caption lacks only the suffix.
        ColonnaPostazione_AttivaAssistenza_internal.Name = NOME_COLONNA_POSTAZIONE_ATTIVA_ASSISTENZA
        ColonnaPostazione_AttivaAssistenza_internal.Visible = True
        ColonnaPostazione_AttivaAssistenza_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_AttivaAssistenza_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' When the cells hold Boolean values, Automatic sorting compares them as Booleans, so the
        ' first header click lists False rows before True rows.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_AttivaAssistenza_internal, DataGridViewColumn))

        ' Index 21, Boolean.
        ColonnaPostazione_AttivaAggiornamentoAutomatico_internal.ValueType = GetType(System.Boolean)
        ColonnaPostazione_AttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_AttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_AttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Aggiornamento> (<Postazione>)". The hardware counterpart at index 58
        ' has no suffix.
        ColonnaPostazione_AttivaAggiornamentoAutomatico_internal.HeaderText = My.Resources.Aggiornamento & " (" & My.Resources.Postazione & ")"
        ' This constant is distinct from NOME_COLONNA_HARDWARE_ATTIVA_AGGIORNAMENTO_AUTOMATICO at
        ' index 58, which has the same caption word.
        ColonnaPostazione_AttivaAggiornamentoAutomatico_internal.Name = NOME_COLONNA_POSTAZIONE_ATTIVA_AGGIORNAMENTO_AUTOMATICO
        ColonnaPostazione_AttivaAggiornamentoAutomatico_internal.Visible = True
        ColonnaPostazione_AttivaAggiornamentoAutomatico_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_AttivaAggiornamentoAutomatico_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Index 21 ends the pair of Postazione Boolean columns. From 22 to 35 every column is
        ' String again.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_AttivaAggiornamentoAutomatico_internal, DataGridViewColumn))

        ' Indices 22 to 28 describe the workstation's support arrangement. The hardware block
        ' repeats the same seven columns at indices 44 to 50.
        ColonnaPostazione_DescrizioneFornitoreSupporto_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizioneFornitoreSupporto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizioneFornitoreSupporto_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizioneFornitoreSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Fornitore_supporto> (<Postazione>)". Index 44 builds the same first
        ' part with "(<Oggetto_hardware>)", and code tells them apart by Name or position.
        ColonnaPostazione_DescrizioneFornitoreSupporto_internal.HeaderText = My.Resources.Fornitore_supporto & " (" & My.Resources.Postazione & ")"
        ColonnaPostazione_DescrizioneFornitoreSupporto_internal.Name = NOME_COLONNA_POSTAZIONE_DESCRIZIONE_FORNITORE_SUPPORTO
        ColonnaPostazione_DescrizioneFornitoreSupporto_internal.Visible = True
        ColonnaPostazione_DescrizioneFornitoreSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizioneFornitoreSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Index 22 is the first of the seven support columns, 22 to 28.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizioneFornitoreSupporto_internal, DataGridViewColumn))

        ' Index 23.
        ColonnaPostazione_DescrizioneContratto_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizioneContratto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizioneContratto_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizioneContratto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Contratto> (<Postazione>)", the workstation twin of the contract column
        ' at index 45.
        ColonnaPostazione_DescrizioneContratto_internal.HeaderText = My.Resources.Contratto & " (" & My.Resources.Postazione & ")"
        ColonnaPostazione_DescrizioneContratto_internal.Name = NOME_COLONNA_POSTAZIONE_DESCRIZIONE_CONTRATTO
        ColonnaPostazione_DescrizioneContratto_internal.Visible = True
        ColonnaPostazione_DescrizioneContratto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizioneContratto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizioneContratto_internal, DataGridViewColumn))

        ' Index 24.
        ColonnaPostazione_DescrizionePriorità_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizionePriorità_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizionePriorità_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizionePriorità_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Priorità> (<Postazione>)", the workstation twin of index 46.
        ColonnaPostazione_DescrizionePriorità_internal.HeaderText = My.Resources.Priorità & " (" & My.Resources.Postazione & ")"
        ColonnaPostazione_DescrizionePriorità_internal.Name = NOME_COLONNA_POSTAZIONE_DESCRIZIONE_PRIORITA
        ColonnaPostazione_DescrizionePriorità_internal.Visible = True
        ColonnaPostazione_DescrizionePriorità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizionePriorità_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizionePriorità_internal, DataGridViewColumn))

        ' Index 25.
        ColonnaPostazione_DescrizioneCopertura_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizioneCopertura_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizioneCopertura_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizioneCopertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Copertura> (<Postazione>)", the workstation twin of index 47.
        ColonnaPostazione_DescrizioneCopertura_internal.HeaderText = My.Resources.Copertura & " (" & My.Resources.Postazione & ")"
        ColonnaPostazione_DescrizioneCopertura_internal.Name = NOME_COLONNA_POSTAZIONE_DESCRIZIONE_COPERTURA
        ColonnaPostazione_DescrizioneCopertura_internal.Visible = True
        ColonnaPostazione_DescrizioneCopertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizioneCopertura_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Index 25 is followed by the two numbered support-group type columns at 26 and 27.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizioneCopertura_internal, DataGridViewColumn))

        ' Index 26.
        ColonnaPostazione_DescrizioneTipoGruppoSupporto1_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The " (1) " & "(" joins give "<Tipo_di_gruppo_di_supporto> (1) (<Postazione>)", with a
        ' space between the two bracketed parts. The "(1)" is a literal and is not translated.
        ColonnaPostazione_DescrizioneTipoGruppoSupporto1_internal.HeaderText = My.Resources.Tipo_di_gruppo_di_supporto & " (1) " & "(" & My.Resources.Postazione & ")"
        ' Support-group types 1 and 2 have separate Name constants ending in _1 and _2. The
        ' literal number in the caption is the only difference the user sees.
        ColonnaPostazione_DescrizioneTipoGruppoSupporto1_internal.Name = NOME_COLONNA_POSTAZIONE_DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1
        ColonnaPostazione_DescrizioneTipoGruppoSupporto1_internal.Visible = True
        ColonnaPostazione_DescrizioneTipoGruppoSupporto1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizioneTipoGruppoSupporto1_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizioneTipoGruppoSupporto1_internal, DataGridViewColumn))

        ' Index 27.
        ColonnaPostazione_DescrizioneTipoGruppoSupporto2_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Same layout as index 26, with "(2)".
        ColonnaPostazione_DescrizioneTipoGruppoSupporto2_internal.HeaderText = My.Resources.Tipo_di_gruppo_di_supporto & " (2) " & "(" & My.Resources.Postazione & ")"
        ' Type 2 mirrors type 1 except for its constant and the literal "(2)".
        ColonnaPostazione_DescrizioneTipoGruppoSupporto2_internal.Name = NOME_COLONNA_POSTAZIONE_DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2
        ColonnaPostazione_DescrizioneTipoGruppoSupporto2_internal.Visible = True
        ColonnaPostazione_DescrizioneTipoGruppoSupporto2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizioneTipoGruppoSupporto2_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizioneTipoGruppoSupporto2_internal, DataGridViewColumn))

        ' Index 28.
        ColonnaPostazione_DescrizioneGruppoSupporto_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizioneGruppoSupporto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizioneGruppoSupporto_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizioneGruppoSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Gruppo_supporto> (<Postazione>)", the twin of index 50. Unlike 26 and
        ' 27, it has no number in the caption.
        ColonnaPostazione_DescrizioneGruppoSupporto_internal.HeaderText = My.Resources.Gruppo_supporto & " (" & My.Resources.Postazione & ")"
        ColonnaPostazione_DescrizioneGruppoSupporto_internal.Name = NOME_COLONNA_POSTAZIONE_DESCRIZIONE_GRUPPO_SUPPORTO
        ColonnaPostazione_DescrizioneGruppoSupporto_internal.Visible = True
        ColonnaPostazione_DescrizioneGruppoSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizioneGruppoSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' After this Add Columns.Count is 29, and the flag and note pairs begin at index 29.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizioneGruppoSupporto_internal, DataGridViewColumn))

        ' Indices 29 to 34 alternate a flag column and its note column: flag 1, note 1, flag 2,
        ' note 2, flag 3, note 3. The hardware block uses the same order at indices 83 to 88.
        ColonnaPostazione_DescrizioneFlag1Postazione_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizioneFlag1Postazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizioneFlag1Postazione_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizioneFlag1Postazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Flag1> (<Postazione>)". Flags 1 to 3 use separate resources, Flag1,
        ' Flag2 and Flag3, rather than one resource with a number appended.
        ColonnaPostazione_DescrizioneFlag1Postazione_internal.HeaderText = My.Resources.Flag1 & " (" & My.Resources.Postazione & ")"
        ColonnaPostazione_DescrizioneFlag1Postazione_internal.Name = NOME_COLONNA_FLAG1_POSTAZIONE_DESCRIZIONE
        ColonnaPostazione_DescrizioneFlag1Postazione_internal.Visible = True
        ColonnaPostazione_DescrizioneFlag1Postazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizioneFlag1Postazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Each flag is followed at once by its note, so flag n sits at 27 + 2n and its note at 28
        ' + 2n, for n from 1 to 3. For n = 1 that gives 29 and 30.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizioneFlag1Postazione_internal, DataGridViewColumn))

        ' Index 30.
        ColonnaPostazione_NoteFlag1Postazione_internal.ValueType = GetType(System.String)
        ColonnaPostazione_NoteFlag1Postazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_NoteFlag1Postazione_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_NoteFlag1Postazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Note_flag1> (<Postazione>)", the note paired with the flag at index 29.
        ColonnaPostazione_NoteFlag1Postazione_internal.HeaderText = My.Resources.Note_flag1 & " (" & My.Resources.Postazione & ")"
        ColonnaPostazione_NoteFlag1Postazione_internal.Name = NOME_COLONNA_FLAG1_POSTAZIONE_NOTE
        ColonnaPostazione_NoteFlag1Postazione_internal.Visible = True
        ColonnaPostazione_NoteFlag1Postazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_NoteFlag1Postazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_NoteFlag1Postazione_internal, DataGridViewColumn))

        ' Index 31.
        ColonnaPostazione_DescrizioneFlag2Postazione_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizioneFlag2Postazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizioneFlag2Postazione_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizioneFlag2Postazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Flag2> (<Postazione>)". With the rule above, n = 2 puts this flag at 27
        ' + 4 = 31.
        ColonnaPostazione_DescrizioneFlag2Postazione_internal.HeaderText = My.Resources.Flag2 & " (" & My.Resources.Postazione & ")"
        ColonnaPostazione_DescrizioneFlag2Postazione_internal.Name = NOME_COLONNA_FLAG2_POSTAZIONE_DESCRIZIONE
        ColonnaPostazione_DescrizioneFlag2Postazione_internal.Visible = True
        ColonnaPostazione_DescrizioneFlag2Postazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizioneFlag2Postazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizioneFlag2Postazione_internal, DataGridViewColumn))

        ' Index 32.
        ColonnaPostazione_NoteFlag2Postazione_internal.ValueType = GetType(System.String)
        ColonnaPostazione_NoteFlag2Postazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_NoteFlag2Postazione_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_NoteFlag2Postazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' This is the note for flag 2, at 28 + 4 = 32.
        ColonnaPostazione_NoteFlag2Postazione_internal.HeaderText = My.Resources.Note_flag2 & " (" & My.Resources.Postazione & ")"
        ColonnaPostazione_NoteFlag2Postazione_internal.Name = NOME_COLONNA_FLAG2_POSTAZIONE_NOTE
        ColonnaPostazione_NoteFlag2Postazione_internal.Visible = True
        ColonnaPostazione_NoteFlag2Postazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_NoteFlag2Postazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_NoteFlag2Postazione_internal, DataGridViewColumn))

        ' Index 33.
        ColonnaPostazione_DescrizioneFlag3Postazione_internal.ValueType = GetType(System.String)
        ColonnaPostazione_DescrizioneFlag3Postazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_DescrizioneFlag3Postazione_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_DescrizioneFlag3Postazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Flag 3 lands at 27 + 6 = 33.
        ColonnaPostazione_DescrizioneFlag3Postazione_internal.HeaderText = My.Resources.Flag3 & " (" & My.Resources.Postazione & ")"
        ColonnaPostazione_DescrizioneFlag3Postazione_internal.Name = NOME_COLONNA_FLAG3_POSTAZIONE_DESCRIZIONE
        ColonnaPostazione_DescrizioneFlag3Postazione_internal.Visible = True
        ColonnaPostazione_DescrizioneFlag3Postazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_DescrizioneFlag3Postazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_DescrizioneFlag3Postazione_internal, DataGridViewColumn))

        ' Index 34.
        ColonnaPostazione_NoteFlag3Postazione_internal.ValueType = GetType(System.String)
        ColonnaPostazione_NoteFlag3Postazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_NoteFlag3Postazione_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_NoteFlag3Postazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The note for flag 3 is at 28 + 6 = 34. It is the last column whose caption carries the
        ' Postazione suffix.
        ColonnaPostazione_NoteFlag3Postazione_internal.HeaderText = My.Resources.Note_flag3 & " (" & My.Resources.Postazione & ")"
        ColonnaPostazione_NoteFlag3Postazione_internal.Name = NOME_COLONNA_FLAG3_POSTAZIONE_NOTE
        ColonnaPostazione_NoteFlag3Postazione_internal.Visible = True
        ColonnaPostazione_NoteFlag3Postazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_NoteFlag3Postazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_NoteFlag3Postazione_internal, DataGridViewColumn))

        ' Index 35, the last column of the Postazione block. Its caption comes from a single
        ' resource, with no "(<Postazione>)" suffix.
        ColonnaPostazione_NotePostazione_internal.ValueType = GetType(System.String)
        ColonnaPostazione_NotePostazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaPostazione_NotePostazione_internal.DefaultCellStyle.Format = ""
        ColonnaPostazione_NotePostazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption resource Note_postazione already names the workstation, so no suffix is
        ' appended.
        ColonnaPostazione_NotePostazione_internal.HeaderText = My.Resources.Note_postazione
        ColonnaPostazione_NotePostazione_internal.Name = NOME_COLONNA_POSTAZIONE_NOTE
        ColonnaPostazione_NotePostazione_internal.Visible = True
        ColonnaPostazione_NotePostazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPostazione_NotePostazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Columns.Count becomes 36 here, from 6 Organizzazione columns plus 30 Postazione columns.
        ' The first hardware column therefore gets index 36.
        GrigliaDatiVB.Columns.Add(CType(ColonnaPostazione_NotePostazione_internal, DataGridViewColumn))

        '****************
        ' colonne OggettoHardware
        '****************
        ColonnaTipoHardware_DescrizioneTipoHardware_internal.ValueType = GetType(System.String)
        ' The OggettoHardware block takes indices 36 to 89. This column, the hardware type, is
        ' index 36.
        ColonnaTipoHardware_DescrizioneTipoHardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaTipoHardware_DescrizioneTipoHardware_internal.DefaultCellStyle.Format = ""
        ColonnaTipoHardware_DescrizioneTipoHardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is the bare Tipo resource. Only its position at the head of the hardware
        ' block shows the user that it describes the hardware.
        ColonnaTipoHardware_DescrizioneTipoHardware_internal.HeaderText = My.Resources.Tipo
        ColonnaTipoHardware_DescrizioneTipoHardware_internal.Name = NOME_COLONNA_TIPO_HARDWARE_DESCRIZIONE
        ColonnaTipoHardware_DescrizioneTipoHardware_internal.Visible = True
        ColonnaTipoHardware_DescrizioneTipoHardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoHardware_DescrizioneTipoHardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaTipoHardware_DescrizioneTipoHardware_internal, DataGridViewColumn))

        ' Index 37.
        ColonnaProduttoreHardware_DescrizioneProduttore_internal.ValueType = GetType(System.String)
        ColonnaProduttoreHardware_DescrizioneProduttore_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaProduttoreHardware_DescrizioneProduttore_internal.DefaultCellStyle.Format = ""
        ColonnaProduttoreHardware_DescrizioneProduttore_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Produttore. Indices 36 to 40 carry no bracketed suffix.
        ColonnaProduttoreHardware_DescrizioneProduttore_internal.HeaderText = My.Resources.Produttore
        ColonnaProduttoreHardware_DescrizioneProduttore_internal.Name = NOME_COLONNA_PRODUTTORE_DESCRIZIONE
        ColonnaProduttoreHardware_DescrizioneProduttore_internal.Visible = True
        ColonnaProduttoreHardware_DescrizioneProduttore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaProduttoreHardware_DescrizioneProduttore_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaProduttoreHardware_DescrizioneProduttore_internal, DataGridViewColumn))

        ' Index 38.
        ColonnaModelloHardware_DescrizioneModello_internal.ValueType = GetType(System.String)
        ColonnaModelloHardware_DescrizioneModello_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaModelloHardware_DescrizioneModello_internal.DefaultCellStyle.Format = ""
        ColonnaModelloHardware_DescrizioneModello_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Modello. Indices 38 to 40 come from fields named after the model
        ' rather than the hardware object.
        ColonnaModelloHardware_DescrizioneModello_internal.HeaderText = My.Resources.Modello
        ColonnaModelloHardware_DescrizioneModello_internal.Name = NOME_COLONNA_MODELLO_DESCRIZIONE
        ColonnaModelloHardware_DescrizioneModello_internal.Visible = True
        ColonnaModelloHardware_DescrizioneModello_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaModelloHardware_DescrizioneModello_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaModelloHardware_DescrizioneModello_internal, DataGridViewColumn))

        ' Index 39. Part numbers are String, so leading zeros and mixed letters and digits
        ' survive.
        ColonnaModelloHardware_PartNumber_internal.ValueType = GetType(System.String)
        ColonnaModelloHardware_PartNumber_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaModelloHardware_PartNumber_internal.DefaultCellStyle.Format = ""
        ColonnaModelloHardware_PartNumber_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaModelloHardware_PartNumber_internal.HeaderText = My.Resources.Part_number
        ColonnaModelloHardware_PartNumber_internal.Name = NOME_COLONNA_MODELLO_PART_NUMBER
        ColonnaModelloHardware_PartNumber_internal.Visible = True
        ColonnaModelloHardware_PartNumber_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaModelloHardware_PartNumber_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaModelloHardware_PartNumber_internal, DataGridViewColumn))

        ' Index 40.
        ColonnaModelloHardware_NoteModello_internal.ValueType = GetType(System.String)
        ColonnaModelloHardware_NoteModello_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaModelloHardware_NoteModello_internal.DefaultCellStyle.Format = ""
        ColonnaModelloHardware_NoteModello_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Note_modello is one of three note columns with resources of their own: Note_postazione
        ' at 35, this one at 40 and Note at 89. All three are String.
        ColonnaModelloHardware_NoteModello_internal.HeaderText = My.Resources.Note_modello
        ColonnaModelloHardware_NoteModello_internal.Name = NOME_COLONNA_MODELLO_NOTE
        ColonnaModelloHardware_NoteModello_internal.Visible = True
        ColonnaModelloHardware_NoteModello_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaModelloHardware_NoteModello_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' The count reaches 41 here, so the hardware cost-centre levels take indices 41 to 43.
        GrigliaDatiVB.Columns.Add(CType(ColonnaModelloHardware_NoteModello_internal, DataGridViewColumn))

        ' Indices 41, 42 and 43 are the hardware's three cost-centre levels. They mirror indices
        ' 17 to 19.
        ColonnaOggettoHardware_DescrizioneCentroCosto_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneCentroCosto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneCentroCosto_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneCentroCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Centro_di_costo> (<Primo_livello>, <Oggetto_hardware>)". The
        ' Oggetto_hardware part tells it apart from the workstation column at index 17.
        ColonnaOggettoHardware_DescrizioneCentroCosto_internal.HeaderText = My.Resources.Centro_di_costo & " (" & My.Resources.Primo_livello & ", " & My.Resources.Oggetto_hardware & ")"
        ' This constant is distinct from the workstation first-level constant used at index 17.
        ColonnaOggettoHardware_DescrizioneCentroCosto_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_CENTRO_COSTO
        ColonnaOggettoHardware_DescrizioneCentroCosto_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneCentroCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneCentroCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Each hardware cost-centre index is the workstation one plus 24: 17 + 24 = 41, 18 + 24 =
        ' 42 and 19 + 24 = 43.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneCentroCosto_internal, DataGridViewColumn))

        ' Index 42.
        ColonnaOggettoHardware_DescrizioneCentroSubCosto_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneCentroSubCosto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneCentroSubCosto_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneCentroSubCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Second level, same pattern as index 41.
        ColonnaOggettoHardware_DescrizioneCentroSubCosto_internal.HeaderText = My.Resources.Centro_di_costo & " (" & My.Resources.Secondo_livello & ", " & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_DescrizioneCentroSubCosto_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_CENTRO_SUB_COSTO
        ColonnaOggettoHardware_DescrizioneCentroSubCosto_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneCentroSubCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneCentroSubCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneCentroSubCosto_internal, DataGridViewColumn))

        ' Index 43.
        ColonnaOggettoHardware_DescrizioneCentroSubSubCosto_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneCentroSubSubCosto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Third level, same pattern as index 41.
        ColonnaOggettoHardware_DescrizioneCentroSubSubCosto_internal.HeaderText = My.Resources.Centro_di_costo & " (" & My.Resources.Terzo_livello & ", " & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_DescrizioneCentroSubSubCosto_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_CENTRO_SUB_SUB_COSTO
        ColonnaOggettoHardware_DescrizioneCentroSubSubCosto_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneCentroSubSubCosto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneCentroSubSubCosto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' This adds the third level at index 43, after which Columns.Count is 44.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneCentroSubSubCosto_internal, DataGridViewColumn))

        ' Indices 44 to 50 mirror the workstation's support columns at 22 to 28. Each caption ends
        ' in "(<Oggetto_hardware>)" instead of "(<Postazione>)".
        ColonnaOggettoHardware_DescrizioneFornitoreSupporto_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneFornitoreSupporto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneFornitoreSupporto_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneFornitoreSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The support columns keep an offset of 22 from their workstation twins: 22 + 22 = 44
        ' here, and 28 + 22 = 50 for the support group.
        ColonnaOggettoHardware_DescrizioneFornitoreSupporto_internal.HeaderText = My.Resources.Fornitore_supporto & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_DescrizioneFornitoreSupporto_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_FORNITORE_SUPPORTO
        ColonnaOggettoHardware_DescrizioneFornitoreSupporto_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneFornitoreSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneFornitoreSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneFornitoreSupporto_internal, DataGridViewColumn))

        ' Index 45.
        ColonnaOggettoHardware_DescrizioneContratto_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneContratto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneContratto_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneContratto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' This is the twin of index 23, at 23 + 22 = 45.
        ColonnaOggettoHardware_DescrizioneContratto_internal.HeaderText = My.Resources.Contratto & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_DescrizioneContratto_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_CONTRATTO
        ColonnaOggettoHardware_DescrizioneContratto_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneContratto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneContratto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneContratto_internal, DataGridViewColumn))

        ' Index 46.
        ColonnaOggettoHardware_DescrizionePriorità_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizionePriorità_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizionePriorità_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizionePriorità_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' This is the twin of index 24, at 24 + 22 = 46.
        ColonnaOggettoHardware_DescrizionePriorità_internal.HeaderText = My.Resources.Priorità & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_DescrizionePriorità_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_PRIORITA
        ColonnaOggettoHardware_DescrizionePriorità_internal.Visible = True
        ColonnaOggettoHardware_DescrizionePriorità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizionePriorità_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizionePriorità_internal, DataGridViewColumn))

        ' Index 47.
        ColonnaOggettoHardware_DescrizioneCopertura_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneCopertura_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneCopertura_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneCopertura_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' This is the twin of index 25, at 25 + 22 = 47.
        ColonnaOggettoHardware_DescrizioneCopertura_internal.HeaderText = My.Resources.Copertura & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_DescrizioneCopertura_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_COPERTURA
        ColonnaOggettoHardware_DescrizioneCopertura_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneCopertura_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneCopertura_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneCopertura_internal, DataGridViewColumn))

        ' Index 48.
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto1_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto1_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Gives "<Tipo_di_gruppo_di_supporto> (1) (<Oggetto_hardware>)", the same layout as index
        ' 26.
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto1_internal.HeaderText = My.Resources.Tipo_di_gruppo_di_supporto & " (1) " & "(" & My.Resources.Oggetto_hardware & ")"
        ' As at indices 26 and 27, the type 1 and type 2 columns differ only by their _1 and _2
        ' Name constants and the literal number in the caption.
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto1_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto1_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto1_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto1_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto1_internal, DataGridViewColumn))

        ' Index 49.
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto2_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Gives "<Tipo_di_gruppo_di_supporto> (2) (<Oggetto_hardware>)".
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto2_internal.HeaderText = My.Resources.Tipo_di_gruppo_di_supporto & " (2) " & "(" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto2_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto2_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto2_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto2_internal, DataGridViewColumn))

        ' Index 50.
        ColonnaOggettoHardware_DescrizioneGruppoSupporto_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneGruppoSupporto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneGruppoSupporto_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneGruppoSupporto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' This is the twin of index 28, at 28 + 22 = 50, with the same unnumbered caption.
        ColonnaOggettoHardware_DescrizioneGruppoSupporto_internal.HeaderText = My.Resources.Gruppo_supporto & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_DescrizioneGruppoSupporto_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_GRUPPO_SUPPORTO
        ColonnaOggettoHardware_DescrizioneGruppoSupporto_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneGruppoSupporto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneGruppoSupporto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Columns.Count is 51 after this call, and the purchase and warranty columns start at 51.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneGruppoSupporto_internal, DataGridViewColumn))

        ' Index 51. There is no workstation counterpart, but the caption still carries the
        ' "(<Oggetto_hardware>)" suffix.
        ColonnaOggettoHardware_DescrizioneFornitoreAcquisto_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneFornitoreAcquisto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneFornitoreAcquisto_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneFornitoreAcquisto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Fornitore_acquisto> (<Oggetto_hardware>)". It shares its suffix with
        ' index 44 but starts with a different resource, so the two headers still differ.
        ColonnaOggettoHardware_DescrizioneFornitoreAcquisto_internal.HeaderText = My.Resources.Fornitore_acquisto & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_DescrizioneFornitoreAcquisto_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_FORNITORE_ACQUISTO
        ColonnaOggettoHardware_DescrizioneFornitoreAcquisto_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneFornitoreAcquisto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneFornitoreAcquisto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneFornitoreAcquisto_internal, DataGridViewColumn))

        ' Index 52. The document number is String, so "0042" keeps its zeros. Sorting is textual,
        ' so "10" comes before "9".
        ColonnaOggettoHardware_NumeroBolla_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_NumeroBolla_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_NumeroBolla_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_NumeroBolla_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Documento_contabile. Index 53 holds the matching document date.
        ColonnaOggettoHardware_NumeroBolla_internal.HeaderText = My.Resources.Documento_contabile
        ColonnaOggettoHardware_NumeroBolla_internal.Name = NOME_COLONNA_HARDWARE_NUMERO_BOLLA
        ColonnaOggettoHardware_NumeroBolla_internal.Visible = True
        ColonnaOggettoHardware_NumeroBolla_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_NumeroBolla_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_NumeroBolla_internal, DataGridViewColumn))

        ' Index 53. DateTime values are shown day first. In the custom format, "/" is the current
        ' culture's date separator, not a fixed slash. 5 March is shown as 05/03 followed by the
        ' four-digit year on a culture that uses "/", and with dots on a culture that uses ".".
        ColonnaOggettoHardware_DataBolla_internal.ValueType = GetType(System.DateTime)
        ColonnaOggettoHardware_DataBolla_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DataBolla_internal.DefaultCellStyle.Format = "dd/MM/yyyy"
        ColonnaOggettoHardware_DataBolla_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOggettoHardware_DataBolla_internal.HeaderText = My.Resources.Data_documento
        ColonnaOggettoHardware_DataBolla_internal.Name = NOME_COLONNA_HARDWARE_DATA_BOLLA
        ColonnaOggettoHardware_DataBolla_internal.Visible = True
        ColonnaOggettoHardware_DataBolla_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DataBolla_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' When the cells hold DateTime values, Automatic sorting compares the dates themselves, so
        ' rows come out in time order whatever the day-first text shows.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DataBolla_internal, DataGridViewColumn))

        ' Index 54.
        ColonnaOggettoHardware_DataDecorrenzaGaranzia_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DataDecorrenzaGaranzia_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DataDecorrenzaGaranzia_internal.DefaultCellStyle.Format = "dd/MM/yyyy"
        ColonnaOggettoHardware_DataDecorrenzaGaranzia_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Decorrenza_garanzia. The next column, index 55, holds the
        ' warranty length in months.
        ColonnaOggettoHardware_DataDecorrenzaGaranzia_internal.HeaderText = My.Resources.Decorrenza_garanzia
        ColonnaOggettoHardware_DataDecorrenzaGaranzia_internal.Name = NOME_COLONNA_HARDWARE_DATA_DECORRENZA_GARANZIA
        ColonnaOggettoHardware_DataDecorrenzaGaranzia_internal.Visible = True
        ColonnaOggettoHardware_DataDecorrenzaGaranzia_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DataDecorrenzaGaranzia_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Index 54 sits between the document date at 53 and the month count at 55.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DataDecorrenzaGaranzia_internal, DataGridViewColumn))

        ' Index 55. The warranty length is a whole number of months held as Int32, for example 36
        ' for a three-year warranty.
        ColonnaOggettoHardware_DurataGaranziaMesi_internal.ValueType = GetType(System.Int32)
        ColonnaOggettoHardware_DurataGaranziaMesi_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DurataGaranziaMesi_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DurataGaranziaMesi_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' ToLower applies the current culture's casing rules to the resource text, so the unit in
        ' brackets is always lower case, giving "<Durata_garanzia> (<mesi>)".
        ColonnaOggettoHardware_DurataGaranziaMesi_internal.HeaderText = My.Resources.Durata_garanzia & " (" & My.Resources.Mesi.ToLower & ")"
        ColonnaOggettoHardware_DurataGaranziaMesi_internal.Name = NOME_COLONNA_HARDWARE_DURATA_GARANZIA_MESI
        ColonnaOggettoHardware_DurataGaranziaMesi_internal.Visible = True
        ColonnaOggettoHardware_DurataGaranziaMesi_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DurataGaranziaMesi_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' When the cells hold Int32 values, sorting is numeric, so 6, 12 and 36 sort in that
        ' order. Compared as text they would sort as 12, 36, 6.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DurataGaranziaMesi_internal, DataGridViewColumn))

        ' Index 56.
        ColonnaOggettoHardware_DescrizioneHardware_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneHardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneHardware_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneHardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Descrizione_hardware. This free description comes just before the
        ' hardware Boolean columns at 57 and 58.
        ColonnaOggettoHardware_DescrizioneHardware_internal.HeaderText = My.Resources.Descrizione_hardware
        ColonnaOggettoHardware_DescrizioneHardware_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE
        ColonnaOggettoHardware_DescrizioneHardware_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneHardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneHardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' The count reaches 57 here, so the hardware Boolean columns take indices 57 and 58.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneHardware_internal, DataGridViewColumn))

        ' Index 57, Boolean. Its caption is the bare "<Assistenza>", while the workstation column
        ' at index 20 adds "(<Postazione>)". Only Name and position tell the two apart in code.
        ColonnaOggettoHardware_AttivaAssistenza_internal.ValueType = GetType(System.Boolean)
        ColonnaOggettoHardware_AttivaAssistenza_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_AttivaAssistenza_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_AttivaAssistenza_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOggettoHardware_AttivaAssistenza_internal.HeaderText = My.Resources.Assistenza
        ColonnaOggettoHardware_AttivaAssistenza_internal.Name = NOME_COLONNA_HARDWARE_ATTIVA_ASSISTENZA
        ColonnaOggettoHardware_AttivaAssistenza_internal.Visible = True
        ColonnaOggettoHardware_AttivaAssistenza_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_AttivaAssistenza_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Each hardware Boolean index is the workstation one plus 37: 20 + 37 = 57 here, and 21 +
        ' 37 = 58 next.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_AttivaAssistenza_internal, DataGridViewColumn))

        ' Index 58, Boolean. The caption is the bare "<Aggiornamento>", unlike index 21.
        ColonnaOggettoHardware_AttivaAggiornamentoAutomatico_internal.ValueType = GetType(System.Boolean)
        ColonnaOggettoHardware_AttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_AttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_AttivaAggiornamentoAutomatico_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOggettoHardware_AttivaAggiornamentoAutomatico_internal.HeaderText = My.Resources.Aggiornamento
        ColonnaOggettoHardware_AttivaAggiornamentoAutomatico_internal.Name = NOME_COLONNA_HARDWARE_ATTIVA_AGGIORNAMENTO_AUTOMATICO
        ColonnaOggettoHardware_AttivaAggiornamentoAutomatico_internal.Visible = True
        ColonnaOggettoHardware_AttivaAggiornamentoAutomatico_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_AttivaAggiornamentoAutomatico_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Columns.Count becomes 59, and the network and operating-system columns start at 59.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_AttivaAggiornamentoAutomatico_internal, DataGridViewColumn))

        ' Index 59.
        ColonnaOggettoHardware_DominioWorkgroup_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DominioWorkgroup_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DominioWorkgroup_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DominioWorkgroup_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Dominio_Workgroup. Indices 59 and 60 are the two network-name
        ' columns before the operating-system group.
        ColonnaOggettoHardware_DominioWorkgroup_internal.HeaderText = My.Resources.Dominio_Workgroup
        ColonnaOggettoHardware_DominioWorkgroup_internal.Name = NOME_COLONNA_HARDWARE_DOMINIO_WORKGROUP
        ColonnaOggettoHardware_DominioWorkgroup_internal.Visible = True
        ColonnaOggettoHardware_DominioWorkgroup_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DominioWorkgroup_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DominioWorkgroup_internal, DataGridViewColumn))

        ' Index 60.
        ColonnaOggettoHardware_NomeNetBIOS_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_NomeNetBIOS_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_NomeNetBIOS_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_NomeNetBIOS_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOggettoHardware_NomeNetBIOS_internal.HeaderText = My.Resources.Nome_NetBIOS
        ColonnaOggettoHardware_NomeNetBIOS_internal.Name = NOME_COLONNA_HARDWARE_NOME_NETBIOS
        ColonnaOggettoHardware_NomeNetBIOS_internal.Visible = True
        ColonnaOggettoHardware_NomeNetBIOS_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_NomeNetBIOS_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' This adds index 60, after which the count is 61.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_NomeNetBIOS_internal, DataGridViewColumn))

        ' Index 61. Indices 61 to 64 describe the operating system: name, version, service pack,
        ' language.
        ColonnaOggettoHardware_NomeSistemaOperativo_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_NomeSistemaOperativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_NomeSistemaOperativo_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_NomeSistemaOperativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Sistema_operativo. The three columns after it use the bare
        ' Versione, Service_Pack and Lingua captions, so the user reads them as operating-system
        ' data only from their position.
        ColonnaOggettoHardware_NomeSistemaOperativo_internal.HeaderText = My.Resources.Sistema_operativo
        ColonnaOggettoHardware_NomeSistemaOperativo_internal.Name = NOME_COLONNA_HARDWARE_NOME_SISTEMA_OPERATIVO
        ColonnaOggettoHardware_NomeSistemaOperativo_internal.Visible = True
        ColonnaOggettoHardware_NomeSistemaOperativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_NomeSistemaOperativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_NomeSistemaOperativo_internal, DataGridViewColumn))

        ' Index 62.
        ColonnaOggettoHardware_VersioneSistemaOperativo_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_VersioneSistemaOperativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_VersioneSistemaOperativo_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_VersioneSistemaOperativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The bare Versione resource differs from the Versione_BIOS resource used at index 75, so
        ' the two version headers never read the same.
        ColonnaOggettoHardware_VersioneSistemaOperativo_internal.HeaderText = My.Resources.Versione
        ColonnaOggettoHardware_VersioneSistemaOperativo_internal.Name = NOME_COLONNA_HARDWARE_VERSIONE_SISTEMA_OPERATIVO
        ColonnaOggettoHardware_VersioneSistemaOperativo_internal.Visible = True
        ColonnaOggettoHardware_VersioneSistemaOperativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_VersioneSistemaOperativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_VersioneSistemaOperativo_internal, DataGridViewColumn))

        ' Index 63.
        ColonnaOggettoHardware_ServicePackSistemaOperativo_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_ServicePackSistemaOperativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_ServicePackSistemaOperativo_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_ServicePackSistemaOperativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Service_Pack, and the value is held as text.
        ColonnaOggettoHardware_ServicePackSistemaOperativo_internal.HeaderText = My.Resources.Service_Pack
        ColonnaOggettoHardware_ServicePackSistemaOperativo_internal.Name = NOME_COLONNA_HARDWARE_SERVICE_PACK_SISTEMA_OPERATIVO
        ColonnaOggettoHardware_ServicePackSistemaOperativo_internal.Visible = True
        ColonnaOggettoHardware_ServicePackSistemaOperativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_ServicePackSistemaOperativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_ServicePackSistemaOperativo_internal, DataGridViewColumn))

        ' Index 64.
        ColonnaOggettoHardware_LinguaSistemaOperativo_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_LinguaSistemaOperativo_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_LinguaSistemaOperativo_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_LinguaSistemaOperativo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Lingua. This is the last of the four operating-system columns, 61
        ' to 64.
        ColonnaOggettoHardware_LinguaSistemaOperativo_internal.HeaderText = My.Resources.Lingua
        ColonnaOggettoHardware_LinguaSistemaOperativo_internal.Name = NOME_COLONNA_HARDWARE_LINGUA_SISTEMA_OPERATIVO
        ColonnaOggettoHardware_LinguaSistemaOperativo_internal.Visible = True
        ColonnaOggettoHardware_LinguaSistemaOperativo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_LinguaSistemaOperativo_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Columns.Count becomes 65, and the memory column comes next.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_LinguaSistemaOperativo_internal, DataGridViewColumn))

        ' Index 65. Memory is held as Int64 raw bytes because Int32 stops at 2,147,483,647, just
        ' under 2 GiB. For example, 8 GiB is 8,589,934,592 bytes, which fits only in the 64-bit
        ' type.
        ColonnaOggettoHardware_RAM_internal.ValueType = GetType(System.Int64)
        ColonnaOggettoHardware_RAM_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_RAM_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_RAM_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The " (bytes)" unit is a literal and is not translated. Values are shown unscaled, with
        ' no format string, so 8 GiB appears as 8589934592.
        ColonnaOggettoHardware_RAM_internal.HeaderText = My.Resources.Memoria & " (bytes)"
        ColonnaOggettoHardware_RAM_internal.Name = NOME_COLONNA_HARDWARE_RAM
        ColonnaOggettoHardware_RAM_internal.Visible = True
        ColonnaOggettoHardware_RAM_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_RAM_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' When the cells hold Int64 values, sorting is numeric: 4294967296, 8589934592,
        ' 17179869184. Compared as text, 17179869184 would sort first.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_RAM_internal, DataGridViewColumn))

        ' Index 66.
        ColonnaOggettoHardware_TipoCPU_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_TipoCPU_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_TipoCPU_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_TipoCPU_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Tipo_CPU. The CPU model is String, while the three counts after
        ' it are Int16.
        ColonnaOggettoHardware_TipoCPU_internal.HeaderText = My.Resources.Tipo_CPU
        ColonnaOggettoHardware_TipoCPU_internal.Name = NOME_COLONNA_HARDWARE_TIPO_CPU
        ColonnaOggettoHardware_TipoCPU_internal.Visible = True
        ColonnaOggettoHardware_TipoCPU_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_TipoCPU_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_TipoCPU_internal, DataGridViewColumn))

        ' Index 67. CPU, core and virtual CPU counts use Int16, which holds values up to 32,767.
        ColonnaOggettoHardware_NumeroCPU_internal.ValueType = GetType(System.Int16)
        ColonnaOggettoHardware_NumeroCPU_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_NumeroCPU_internal.DefaultCellStyle.Format = ""
        ' Counts are left-aligned like everything else, so a 2 and a 16 line up on their first
        ' digit rather than their last.
        ColonnaOggettoHardware_NumeroCPU_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOggettoHardware_NumeroCPU_internal.HeaderText = My.Resources.Numero_CPU
        ColonnaOggettoHardware_NumeroCPU_internal.Name = NOME_COLONNA_HARDWARE_NUMERO_CPU
        ColonnaOggettoHardware_NumeroCPU_internal.Visible = True
        ColonnaOggettoHardware_NumeroCPU_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_NumeroCPU_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_NumeroCPU_internal, DataGridViewColumn))

        ' Index 68, Int16 like the CPU count.
        ColonnaOggettoHardware_NumeroCore_internal.ValueType = GetType(System.Int16)
        ColonnaOggettoHardware_NumeroCore_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_NumeroCore_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_NumeroCore_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOggettoHardware_NumeroCore_internal.HeaderText = My.Resources.Numero_core
        ColonnaOggettoHardware_NumeroCore_internal.Name = NOME_COLONNA_HARDWARE_NUMERO_CORE
        ColonnaOggettoHardware_NumeroCore_internal.Visible = True
        ColonnaOggettoHardware_NumeroCore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_NumeroCore_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_NumeroCore_internal, DataGridViewColumn))

        ' Index 69, Int16 like the CPU count.
        ColonnaOggettoHardware_NumeroVCPU_internal.ValueType = GetType(System.Int16)
        ColonnaOggettoHardware_NumeroVCPU_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_NumeroVCPU_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_NumeroVCPU_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOggettoHardware_NumeroVCPU_internal.HeaderText = My.Resources.Numero_VCPU
        ColonnaOggettoHardware_NumeroVCPU_internal.Name = NOME_COLONNA_HARDWARE_NUMERO_VCPU
        ColonnaOggettoHardware_NumeroVCPU_internal.Visible = True
        ColonnaOggettoHardware_NumeroVCPU_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_NumeroVCPU_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' The count reaches 70 after the three Int16 count columns at 67, 68 and 69.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_NumeroVCPU_internal, DataGridViewColumn))

        ' Index 70. Clock speed is a whole number of megahertz in Int32, so 3.2 GHz is stored and
        ' shown as 3200.
        ColonnaOggettoHardware_VelocitàCPU_internal.ValueType = GetType(System.Int32)
        ColonnaOggettoHardware_VelocitàCPU_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_VelocitàCPU_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_VelocitàCPU_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The " (mhz)" unit is a literal and is not translated.
        ColonnaOggettoHardware_VelocitàCPU_internal.HeaderText = My.Resources.Velocità & " (mhz)"
        ColonnaOggettoHardware_VelocitàCPU_internal.Name = NOME_COLONNA_HARDWARE_VELOCITA_CPU
        ColonnaOggettoHardware_VelocitàCPU_internal.Visible = True
        ColonnaOggettoHardware_VelocitàCPU_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_VelocitàCPU_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' When the cells hold Int32 values, sorting is numeric, so 800 sorts before 3200. Compared
        ' as text, "3200" would come first.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_VelocitàCPU_internal, DataGridViewColumn))

        ' Index 71. Serial numbers are String, so leading zeros and letters survive and sorting is
        ' textual.
        ColonnaOggettoHardware_SerialNumber_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_SerialNumber_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_SerialNumber_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_SerialNumber_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Serial_number. Index 72 reuses this resource with a literal
        ' suffix.
        ColonnaOggettoHardware_SerialNumber_internal.HeaderText = My.Resources.Serial_number
        ColonnaOggettoHardware_SerialNumber_internal.Name = NOME_COLONNA_HARDWARE_SERIAL_NUMBER
        ColonnaOggettoHardware_SerialNumber_internal.Visible = True
        ColonnaOggettoHardware_SerialNumber_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_SerialNumber_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_SerialNumber_internal, DataGridViewColumn))

        ' Index 72.
        ColonnaOggettoHardware_SerialNumber2_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_SerialNumber2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_SerialNumber2_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_SerialNumber2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The " (2)" suffix is an untranslated literal, as with the second phone number.
        ColonnaOggettoHardware_SerialNumber2_internal.HeaderText = My.Resources.Serial_number & " (2)"
        ' This Name separates the two serial numbers in code. The caption suffix is only for the
        ' user.
        ColonnaOggettoHardware_SerialNumber2_internal.Name = NOME_COLONNA_HARDWARE_SERIAL_NUMBER2
        ColonnaOggettoHardware_SerialNumber2_internal.Visible = True
        ColonnaOggettoHardware_SerialNumber2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_SerialNumber2_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_SerialNumber2_internal, DataGridViewColumn))

        ' Index 73.
        ColonnaOggettoHardware_Matricola_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_Matricola_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_Matricola_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_Matricola_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Matricola, not from the Matricola_utente resource used at index
        ' 6. The Name constants of the two columns differ too.
        ColonnaOggettoHardware_Matricola_internal.HeaderText = My.Resources.Matricola
        ColonnaOggettoHardware_Matricola_internal.Name = NOME_COLONNA_HARDWARE_MATRICOLA
        ColonnaOggettoHardware_Matricola_internal.Visible = True
        ColonnaOggettoHardware_Matricola_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_Matricola_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_Matricola_internal, DataGridViewColumn))

        ' Index 74. The UUID is kept as text, so it appears exactly as stored, with no Guid
        ' parsing or reformatting.
        ColonnaOggettoHardware_UUID_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_UUID_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_UUID_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_UUID_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from the UUID resource, unlike the mobile columns at 78 to 82, whose
        ' captions are literals.
        ColonnaOggettoHardware_UUID_internal.HeaderText = My.Resources.UUID
        ColonnaOggettoHardware_UUID_internal.Name = NOME_COLONNA_HARDWARE_UUID
        ColonnaOggettoHardware_UUID_internal.Visible = True
        ColonnaOggettoHardware_UUID_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_UUID_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_UUID_internal, DataGridViewColumn))

        ' Index 75.
        ColonnaOggettoHardware_VersioneBIOS_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_VersioneBIOS_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_VersioneBIOS_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_VersioneBIOS_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Versione_BIOS. Indices 75 to 77 form the BIOS group.
        ColonnaOggettoHardware_VersioneBIOS_internal.HeaderText = My.Resources.Versione_BIOS
        ColonnaOggettoHardware_VersioneBIOS_internal.Name = NOME_COLONNA_HARDWARE_VERSIONE_BIOS
        ColonnaOggettoHardware_VersioneBIOS_internal.Visible = True
        ColonnaOggettoHardware_VersioneBIOS_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_VersioneBIOS_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_VersioneBIOS_internal, DataGridViewColumn))

        ' Index 76. A DateTime column shown day first with the culture's date separator, like
        ' index 53.
        ColonnaOggettoHardware_DataBIOS_internal.ValueType = GetType(System.DateTime)
        ColonnaOggettoHardware_DataBIOS_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DataBIOS_internal.DefaultCellStyle.Format = "dd/MM/yyyy"
        ColonnaOggettoHardware_DataBIOS_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOggettoHardware_DataBIOS_internal.HeaderText = My.Resources.Data_BIOS
        ColonnaOggettoHardware_DataBIOS_internal.Name = NOME_COLONNA_HARDWARE_DATA_BIOS
        ColonnaOggettoHardware_DataBIOS_internal.Visible = True
        ColonnaOggettoHardware_DataBIOS_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DataBIOS_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' This adds index 76, after which Columns.Count is 77.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DataBIOS_internal, DataGridViewColumn))

        ' Index 77.
        ColonnaOggettoHardware_PasswordBIOS_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_PasswordBIOS_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_PasswordBIOS_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_PasswordBIOS_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption comes from Password_BIOS. This is the last of the BIOS group, 75 to 77.
        ColonnaOggettoHardware_PasswordBIOS_internal.HeaderText = My.Resources.Password_BIOS
        ColonnaOggettoHardware_PasswordBIOS_internal.Name = NOME_COLONNA_HARDWARE_PASSWORD_BIOS
        ColonnaOggettoHardware_PasswordBIOS_internal.Visible = True
        ColonnaOggettoHardware_PasswordBIOS_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_PasswordBIOS_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' The count becomes 78, and the five literal-caption mobile columns follow.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_PasswordBIOS_internal, DataGridViewColumn))

        ' Indices 78 to 82 hold the mobile identifiers. All are String, so leading zeros and a
        ' leading "+" are kept.
        ColonnaOggettoHardware_IMEI_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_IMEI_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_IMEI_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_IMEI_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' This caption is a literal, not a resource, so it reads the same in every UI language.
        ' The same holds for indices 79 to 82.
        ColonnaOggettoHardware_IMEI_internal.HeaderText = "IMEI"
        ' The Name constant, not the literal caption, is the lookup key, as for every other
        ' column.
        ColonnaOggettoHardware_IMEI_internal.Name = NOME_COLONNA_HARDWARE_IMEI
        ColonnaOggettoHardware_IMEI_internal.Visible = True
        ColonnaOggettoHardware_IMEI_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_IMEI_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' IMEI (2) follows at 79, just as the second serial number follows the first at 71 and 72.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_IMEI_internal, DataGridViewColumn))

        ' Index 79.
        ColonnaOggettoHardware_IMEI2_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_IMEI2_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_IMEI2_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_IMEI2_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The whole caption, including " (2)", is a literal.
        ColonnaOggettoHardware_IMEI2_internal.HeaderText = "IMEI (2)"
        ColonnaOggettoHardware_IMEI2_internal.Name = NOME_COLONNA_HARDWARE_IMEI2
        ColonnaOggettoHardware_IMEI2_internal.Visible = True
        ColonnaOggettoHardware_IMEI2_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_IMEI2_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_IMEI2_internal, DataGridViewColumn))

        ' Index 80.
        ColonnaOggettoHardware_PUK_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_PUK_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_PUK_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_PUK_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOggettoHardware_PUK_internal.HeaderText = "PUK"
        ColonnaOggettoHardware_PUK_internal.Name = NOME_COLONNA_HARDWARE_PUK
        ColonnaOggettoHardware_PUK_internal.Visible = True
        ColonnaOggettoHardware_PUK_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_PUK_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_PUK_internal, DataGridViewColumn))

        ' Index 81.
        ColonnaOggettoHardware_PIN_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_PIN_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_PIN_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_PIN_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOggettoHardware_PIN_internal.HeaderText = "PIN"
        ColonnaOggettoHardware_PIN_internal.Name = NOME_COLONNA_HARDWARE_PIN
        ColonnaOggettoHardware_PIN_internal.Visible = True
        ColonnaOggettoHardware_PIN_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_PIN_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_PIN_internal, DataGridViewColumn))

        ' Index 82.
        ColonnaOggettoHardware_MSISDN_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_MSISDN_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_MSISDN_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_MSISDN_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaOggettoHardware_MSISDN_internal.HeaderText = "MSISDN"
        ColonnaOggettoHardware_MSISDN_internal.Name = NOME_COLONNA_HARDWARE_MSISDN
        ColonnaOggettoHardware_MSISDN_internal.Visible = True
        ColonnaOggettoHardware_MSISDN_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_MSISDN_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' After the five mobile columns at 78 to 82, Columns.Count is 83.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_MSISDN_internal, DataGridViewColumn))

        ' Indices 83 to 88 alternate flag and note, in the same order as the workstation's 29 to
        ' 34, with "(<Oggetto_hardware>)" in each caption.
        ColonnaOggettoHardware_DescrizioneFlag1Hardware_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneFlag1Hardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneFlag1Hardware_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneFlag1Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is "<Flag1> (<Oggetto_hardware>)", using the same Flag1 resource as index 29
        ' but with the hardware suffix.
        ColonnaOggettoHardware_DescrizioneFlag1Hardware_internal.HeaderText = My.Resources.Flag1 & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_DescrizioneFlag1Hardware_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_FLAG1
        ColonnaOggettoHardware_DescrizioneFlag1Hardware_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneFlag1Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneFlag1Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Each hardware flag or note index is the workstation one plus 54: 29 + 54 = 83 here, and
        ' for the last note 34 + 54 = 88.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneFlag1Hardware_internal, DataGridViewColumn))

        ' Index 84.
        ColonnaOggettoHardware_NoteFlag1Hardware_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_NoteFlag1Hardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_NoteFlag1Hardware_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_NoteFlag1Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' This is the note for hardware flag 1, placed next to its flag as at index 30.
        ColonnaOggettoHardware_NoteFlag1Hardware_internal.HeaderText = My.Resources.Note_flag1 & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_NoteFlag1Hardware_internal.Name = NOME_COLONNA_HARDWARE_NOTE_FLAG1
        ColonnaOggettoHardware_NoteFlag1Hardware_internal.Visible = True
        ColonnaOggettoHardware_NoteFlag1Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_NoteFlag1Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_NoteFlag1Hardware_internal, DataGridViewColumn))

        ' Index 85.
        ColonnaOggettoHardware_DescrizioneFlag2Hardware_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneFlag2Hardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneFlag2Hardware_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneFlag2Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Hardware flag 2 is at 85, the twin of 31.
        ColonnaOggettoHardware_DescrizioneFlag2Hardware_internal.HeaderText = My.Resources.Flag2 & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_DescrizioneFlag2Hardware_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_FLAG2
        ColonnaOggettoHardware_DescrizioneFlag2Hardware_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneFlag2Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneFlag2Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneFlag2Hardware_internal, DataGridViewColumn))

        ' Index 86.
        ColonnaOggettoHardware_NoteFlag2Hardware_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_NoteFlag2Hardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_NoteFlag2Hardware_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_NoteFlag2Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The note for hardware flag 2 is at 86, the twin of 32.
        ColonnaOggettoHardware_NoteFlag2Hardware_internal.HeaderText = My.Resources.Note_flag2 & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_NoteFlag2Hardware_internal.Name = NOME_COLONNA_HARDWARE_NOTE_FLAG2
        ColonnaOggettoHardware_NoteFlag2Hardware_internal.Visible = True
        ColonnaOggettoHardware_NoteFlag2Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_NoteFlag2Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_NoteFlag2Hardware_internal, DataGridViewColumn))

        ' Index 87.
        ColonnaOggettoHardware_DescrizioneFlag3Hardware_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_DescrizioneFlag3Hardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_DescrizioneFlag3Hardware_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_DescrizioneFlag3Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Hardware flag 3 is at 87, the twin of 33.
        ColonnaOggettoHardware_DescrizioneFlag3Hardware_internal.HeaderText = My.Resources.Flag3 & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_DescrizioneFlag3Hardware_internal.Name = NOME_COLONNA_HARDWARE_DESCRIZIONE_FLAG3
        ColonnaOggettoHardware_DescrizioneFlag3Hardware_internal.Visible = True
        ColonnaOggettoHardware_DescrizioneFlag3Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_DescrizioneFlag3Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_DescrizioneFlag3Hardware_internal, DataGridViewColumn))

        ' Index 88.
        ColonnaOggettoHardware_NoteFlag3Hardware_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_NoteFlag3Hardware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_NoteFlag3Hardware_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_NoteFlag3Hardware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The note for hardware flag 3 is at 88, the twin of 34.
        ColonnaOggettoHardware_NoteFlag3Hardware_internal.HeaderText = My.Resources.Note_flag3 & " (" & My.Resources.Oggetto_hardware & ")"
        ColonnaOggettoHardware_NoteFlag3Hardware_internal.Name = NOME_COLONNA_HARDWARE_NOTE_FLAG3
        ColonnaOggettoHardware_NoteFlag3Hardware_internal.Visible = True
        ColonnaOggettoHardware_NoteFlag3Hardware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_NoteFlag3Hardware_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' The count reaches 89 here, and only the general hardware note remains.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_NoteFlag3Hardware_internal, DataGridViewColumn))

        ' Index 89, the last column. After this Add the grid holds 90 columns: 6 for the
        ' organisation, 30 for the workstation and 54 for the hardware.
        ColonnaOggettoHardware_Note_internal.ValueType = GetType(System.String)
        ColonnaOggettoHardware_Note_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOggettoHardware_Note_internal.DefaultCellStyle.Format = ""
        ColonnaOggettoHardware_Note_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The caption is the bare Note resource with no suffix. Of the three note columns, only
        ' Note_postazione at 35 and Note_modello at 40 carry a qualifying word in their resource
        ' names.
        ColonnaOggettoHardware_Note_internal.HeaderText = My.Resources.Note
        ColonnaOggettoHardware_Note_internal.Name = NOME_COLONNA_HARDWARE_NOTE
        ColonnaOggettoHardware_Note_internal.Visible = True
        ColonnaOggettoHardware_Note_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOggettoHardware_Note_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' Columns.Add returns 89 here. Positional readers must stay within 0 to 89, because the
        ' Columns indexer raises ArgumentOutOfRangeException past the end.
        GrigliaDatiVB.Columns.Add(CType(ColonnaOggettoHardware_Note_internal, DataGridViewColumn))

    End Sub

#End Region 'Griglia

#End Region 'METODI CLASSE

End Class 'FormElencoEsportaOrganizzazioneEreditato350
