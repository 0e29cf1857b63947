' Turns the slot configuration in TabellaPostazioni into the live column set of GrigliaDatiVB,
' overriding the base form's version of AggiungiTestataTabellaPostazioni. The work is one pass.
' The grid is emptied, then each filled slot is matched by its IndiceColonna to a dedicated member
' of the form. That member receives a newly created column, which is configured and added to the
' grid at once, so the member and the grid end up holding the same column object. Two column
' classes appear: the image-and-text class from LanleRix.ImageControls and the standard
' DataGridViewTextBoxColumn. Their value types are String, Boolean or Date. The USA_TELEFONIA
' compile symbol only switches some Imports on or off, and the method body has no conditional
' code.
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Windows.Forms
Imports LanleRix.DatiComuni
Imports LanleRix.ModuloInizio.UtilitaRegistry
Imports LanleRix.ModuloInizio.ChiaviRegistro_public
Imports LanleRix.UtilityDB
Imports LanleRix.ModuloInizio
Imports LanleRix.UtilityLanleRix
Imports LanleRix.Datacom
Imports LanleRix.Errori
Imports LanleRix.UtilityWM
Imports LanleRix.UtilitaExcel
Imports LanleRix.DBM
Imports LanleRix.ModuloInizio.GestioneIcone_public
Imports LanleRix.UtilityXML
Imports LanleRix.RubricaPostazione
Imports LanleRix.Elenchi.Postazioni
Imports LanleRix.UtilitaLDAP
Imports LanleRix.IconeFunzionalita.NuoveFunzionalita
Imports LanleRix.IconeFunzionalita
#If USA_TELEFONIA Then
Imports LanleRix.ModuloInizio.Telefonia
Imports LanleRix.Telefonia
Imports LanleRix.TelefoniaGoAutDB
Imports LanleRix.TelefoniaTelecomDB
Imports LanleRix.ModuloInizio.Telefonia.Telefono
Imports LanleRix.ModuloInizio.Telefonia.Telefono.Commutatore
Imports LanleRix.Telefonia.Telefonate
#End If
Imports LanleRix.Calendario
Imports System.Drawing

Imports LanleRix.DescrizioneFunzionalita
Imports LanleRix.Riepiloghi.PostazioneSIM
Imports LanleRix.IncapsulamentoRilevazioni
Imports LanleRix.DescrizioneFunzionalita.Lingue
Imports LanleRix.ModuloInizio.ChiaviRegistro
Imports LanleRix.Elenchi.Postazioni.EsportazioneSoloPostazioniExcel


Partial Public Class FormElencoPostazioniEreditato350
	Inherits FormElencoPostazioniEreditatoGenerico
	
	''' <summary>
	''' Rebuilds every column of GrigliaDatiVB from the TabellaPostazioni configuration, walking the
	''' ordered slots from PRIMA_COLONNA to ULTIMA_COLONNA. Columns are added in slot order, so a
	''' column's grid position follows its slot and not the numeric value of its IndiceColonna.
	''' Every column gets the configured header, an upper-cased Name, the configured visibility and
	''' its IndiceColonna in Tag. Value type, alignment and format depend on the kind of column.
	''' Text columns are left-aligned, Boolean flag columns are centred, and the automatic-update
	''' date is right-aligned with a date format.
	''' </summary>
	Public Overrides Sub AggiungiTestataTabellaPostazioni()


        ' Clear first so that a repeated call replaces the columns. Without it, every call would
        ' append another full set of columns after the existing ones.
        Me.GrigliaDatiVB.Columns.Clear()

        ' The loop bounds are read once, before the loop starts. A slot outside
        ' PRIMA_COLONNA..ULTIMA_COLONNA is never visited, even if it is configured.
        Dim ColonnaPerOrdineIN As IndiceColonnaTabellaPostazioni = TabellaPostazioni.PRIMA_COLONNA
        ' ULTIMA_COLONNA is inclusive, because For runs up to and including its upper bound.
        Dim ColonnaPerOrdineFN As IndiceColonnaTabellaPostazioni = TabellaPostazioni.ULTIMA_COLONNA

        ' The loop variable is an Integer, and the enum bounds convert to it implicitly. The slot
        ' number is what orders the grid. The IndiceColonna found in the slot only decides which
        ' kind of column is built.
        For ColonnaPerOrdine As Integer = ColonnaPerOrdineIN To ColonnaPerOrdineFN

            ' An empty slot adds nothing and leaves no gap in the grid. For example, if the first,
            ' third and fourth slots are set and the second is Nothing, the grid gets three
            ' columns at indexes 0, 1 and 2.
            If TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine) IsNot Nothing Then
                ' There is no Case Else, so a slot whose IndiceColonna is not listed below is
                ' skipped without notice. If two slots hold the same IndiceColonna, both columns
                ' are added and the form field keeps only the later one.
                Select Case TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna

                    ' The location, cost-centre, flag description, workstation type, support and
                    ' manager description columns use DataGridViewImageAndTextColumn. Contact,
                    ' audit and other plain fields use DataGridViewTextBoxColumn.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE
                        ' The form field is reassigned on every rebuild. Fields whose column is
                        ' absent from the configuration are not touched here. Such a field can
                        ' still refer to a column that Clear removed, or be Nothing if that column
                        ' was never built.
                        ColonnaDescrizioneOrganizzazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ' Tag carries the IndiceColonna, so the column's identity does not depend
                        ' on its grid position or on its Name.
                        ColonnaDescrizioneOrganizzazione.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ' Type.GetType("System.String") gives the same Type as GetType(String),
                        ' which the later cases use.
                        ColonnaDescrizioneOrganizzazione.ValueType = System.Type.GetType("System.String")

                        ' FontStyle.Regular is 0, so Or-ing it leaves the grid font's style
                        ' unchanged. A Bold grid font gives a Bold cell font, and an Italic one
                        ' stays Italic. Each column gets its own Font instance.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' An empty Format applies no format string, so each value is shown with
                        ' its default text conversion.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                        ' Left alignment is used for every text-valued column in this method.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' HeaderText is shown exactly as configured. Only Name is upper-cased.
                        ColonnaDescrizioneOrganizzazione.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ' Name is NomeColonna converted to upper case, so "Telefono" becomes
                        ' "TELEFONO". Code that compares Name with a case-sensitive comparison
                        ' must use the upper-case form.
                        ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ' A hidden column is still added to the grid, so its cells exist and can
                        ' be filled and sorted. SwMostraColonna changes only whether the column is
                        ' displayed.
                        ColonnaDescrizioneOrganizzazione.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ' NotSet makes the column follow the grid's AutoSizeColumnsMode instead of
                        ' sizing itself.
                        ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic lets a header click sort by this column. That holds for
                        ' visible columns of every kind built here.
                        ColonnaDescrizioneOrganizzazione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        ' The column is added right after it is configured. The grid's column
                        ' order is therefore the order in which the slots were visited.
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)

                    ' From DESCRIZIONE_AREA down to DESCRIZIONE_POSTAZIONE, each location level
                    ' repeats the organisation block. Only the form field and the IndiceColonna
                    ' change, so a style change to one level normally belongs in all of them.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA
                        ' A new column object is created on every call. A reference to the area
                        ' column taken before this call still points at the column that Clear
                        ' removed, not at the one now in the grid.
                        ColonnaDescrizioneArea = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ' Tag is written before Add, so a ColumnAdded handler on the grid already
                        ' finds the IndiceColonna in Tag when the area column arrives.
                        ColonnaDescrizioneArea.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneArea.ValueType = System.Type.GetType("System.String")

                        ' The Font is built from the grid's font as it is at this moment.
                        ' DefaultCellStyle.Font now holds its own value, so a later change to
                        ' GrigliaDatiVB.Font does not reach the cells of this column.
                        ColonnaDescrizioneArea.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneArea.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneArea.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' An empty IntestazioneColonna gives a blank header. The column is still
                        ' added, and a click on the blank header still sorts by it.
                        ColonnaDescrizioneArea.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneArea.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ' A hidden area column still takes an index in Columns. For example, if
                        ' the area slot comes first and is hidden and the site slot comes second,
                        ' the site column is at index 1 even though it is the first one displayed.
                        ColonnaDescrizioneArea.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneArea.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneArea.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea)

                    ' Site level, the same image-and-text set-up as the levels above it.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO
                        ColonnaDescrizioneSito = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneSito.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ' With ValueType String, text typed into a cell is kept as a string. An
                        ' entry equal to the style's NullValue, an empty string by default, is
                        ' stored as the style's DataSourceNullValue instead.
                        ColonnaDescrizioneSito.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneSito.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' A cell whose value is Nothing or DBNull shows the style's NullValue,
                        ' which is an empty string by default. A missing site therefore appears as
                        ' a blank cell.
                        ColonnaDescrizioneSito.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSito.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSito.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ' UCase converts with the current culture, so the capital letters produced
                        ' for Name can depend on the culture the program runs under.
                        ColonnaDescrizioneSito.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizioneSito.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneSito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting on the site column moves whole rows, so every other column stays
                        ' lined up with its own site value.
                        ColonnaDescrizioneSito.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito)

                    ' Building level, the same image-and-text set-up.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING
                        ' Where a Case clause sits in this Select has no effect on the grid. The
                        ' building column lands wherever the slot holding DESCRIZIONE_BUILDING
                        ' puts it.
                        ColonnaDescrizioneBuilding = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneBuilding.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneBuilding.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneBuilding.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Format = ""
                        ' Alignment here styles the data cells only. The header text takes its
                        ' look from the header cell and ColumnHeadersDefaultCellStyle, which this
                        ' method does not set.
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneBuilding.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneBuilding.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizioneBuilding.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ' If the grid's AutoSizeColumnsMode is Fill, this NotSet column inherits
                        ' Fill and shares the free width with the other filling columns in
                        ' proportion to FillWeight.
                        ColonnaDescrizioneBuilding.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneBuilding.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding)

                    ' Floor level, the same image-and-text set-up.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO
                        ' No Width is set, so the floor column starts at the DataGridViewColumn
                        ' default width of 100 pixels unless the grid's auto-size mode resizes it.
                        ColonnaDescrizionePiano = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ' Tag is typed Object, so the enum value is stored boxed. Reading it back
                        ' as IndiceColonnaTabellaPostazioni needs a conversion from Object.
                        ColonnaDescrizionePiano.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizionePiano.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizionePiano.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizionePiano.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePiano.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePiano.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizionePiano.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ' ReadOnly is not set on any column in this method. Whether floor cells
                        ' can be edited therefore follows the grid's own ReadOnly setting.
                        ColonnaDescrizionePiano.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizionePiano.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePiano.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano)

                    ' Room level, the same image-and-text set-up.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM
                        ' Frozen is not set, so the room column scrolls sideways together with the
                        ' columns around it.
                        ColonnaDescrizioneRoom = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneRoom.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneRoom.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneRoom.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneRoom.DefaultCellStyle.Format = ""
                        ' Row-level and cell-level styles take precedence over a column's
                        ' DefaultCellStyle. A font or alignment set on a row or a single cell
                        ' overrides what is set here.
                        ColonnaDescrizioneRoom.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRoom.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneRoom.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ' Visible is set before Add, so a hidden room column is not displayed at
                        ' any point while it is being added.
                        ColonnaDescrizioneRoom.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneRoom.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRoom.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom)

                    ' Workstation description. This is the last location level that uses the
                    ' image-and-text column type.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE
                        ' After Add, the member ColonnaDescrizionePostazione and the grid hold the
                        ' same column object. A property set through the member changes the column
                        ' shown in the grid.
                        ColonnaDescrizionePostazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizionePostazione.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizionePostazione.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' IntestazioneColonna and NomeColonna are read from the same slot in every
                        ' case of this Select, so header and Name describe the same configured
                        ' column.
                        ColonnaDescrizionePostazione.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizionePostazione.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizionePostazione.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' A first header click sorts ascending and a second click sorts
                        ' descending. This is the standard cycle for columns with Automatic sort
                        ' mode.
                        ColonnaDescrizionePostazione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione)

                    ' The login and the change date below are plain text columns.
                    ' DataGridViewTextBoxColumn has no image part, unlike the description columns
                    ' above.
                    Case IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA
                        ' DataGridViewTextBoxColumn builds its cells from a
                        ' DataGridViewTextBoxCell template, so the login is edited through a text
                        ' box editing control.
                        ColonnaLoginOperatoreModifica = New DataGridViewTextBoxColumn()
                        ColonnaLoginOperatoreModifica.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaLoginOperatoreModifica.ValueType = System.Type.GetType("System.String")

                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
                        ' MiddleLeft centres the text vertically and anchors it to the left edge,
                        ' so in a taller row the login stays in the middle band.
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreModifica.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaLoginOperatoreModifica.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaLoginOperatoreModifica.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaLoginOperatoreModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreModifica.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica)

                    ' DATA_MODIFICA is typed String, has an empty format and is left-aligned. In
                    ' contrast, DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO is typed Date, formatted with
                    ' FormatoDataOraBreve and right-aligned. Values in this column are therefore
                    ' shown as they are.
                    Case IndiceColonnaTabellaPostazioni.DATA_MODIFICA
                        ColonnaDataModifica = New DataGridViewTextBoxColumn()
                        ColonnaDataModifica.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ' Because the type is String rather than Date, no date format string
                        ' applies to this column.
                        ColonnaDataModifica.ValueType = System.Type.GetType("System.String")

                        ColonnaDataModifica.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDataModifica.DefaultCellStyle.Format = ""
                        ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataModifica.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDataModifica.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDataModifica.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic sort on this String column compares text. A change date
                        ' written "10/03" therefore sorts before "2/03", because "1" comes before
                        ' "2", and calendar order holds only when the stored text happens to sort
                        ' that way.
                        ColonnaDataModifica.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDataModifica)

                    ' Phone numbers are typed String, so leading zeros and a leading + are kept.
                    ' As text they sort character by character: "0212" comes before "3".
                    Case IndiceColonnaTabellaPostazioni.TELEFONO
                        ColonnaTelefono = New DataGridViewTextBoxColumn()
                        ColonnaTelefono.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaTelefono.ValueType = System.Type.GetType("System.String")

                        ColonnaTelefono.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaTelefono.DefaultCellStyle.Format = ""
                        ColonnaTelefono.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefono.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ' Name comes from NomeColonna, not from the IndiceColonna. Two
                        ' configurations can give the phone column different Names while its Tag
                        ' stays TELEFONO.
                        ColonnaTelefono.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaTelefono.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaTelefono.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefono.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaTelefono)

                    ' E-mail is a plain left-aligned text column with no format.
                    Case IndiceColonnaTabellaPostazioni.EMAIL
                        ' The e-mail address is shown in a plain text box cell. Nothing in this
                        ' set-up makes it a link.
                        ColonnaEMail = New DataGridViewTextBoxColumn()
                        ColonnaEMail.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaEMail.ValueType = System.Type.GetType("System.String")

                        ColonnaEMail.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaEMail.DefaultCellStyle.Format = ""
                        ' Left-aligned text wider than the column is cut off at the right edge, so
                        ' the start of a long address stays visible.
                        ColonnaEMail.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaEMail.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaEMail.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaEMail.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaEMail.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaEMail.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaEMail)

                    ' The domain user is a plain left-aligned text column with no format.
                    Case IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO
                        ColonnaUtenteDominio = New DataGridViewTextBoxColumn()
                        ColonnaUtenteDominio.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaUtenteDominio.ValueType = System.Type.GetType("System.String")

                        ColonnaUtenteDominio.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' With Format empty, a value such as a domain and user name separated by a
                        ' backslash is shown exactly as stored. No character in it is treated as a
                        ' format code.
                        ColonnaUtenteDominio.DefaultCellStyle.Format = ""
                        ColonnaUtenteDominio.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaUtenteDominio.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaUtenteDominio.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaUtenteDominio.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaUtenteDominio.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaUtenteDominio.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaUtenteDominio)

                    ' Workstation notes are a plain text column. Wrapping and height come from the
                    ' grid's own settings, because this style does not set them.
                    Case IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE
                        ColonnaNotePostazione = New DataGridViewTextBoxColumn()
                        ColonnaNotePostazione.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaNotePostazione.ValueType = System.Type.GetType("System.String")

                        ColonnaNotePostazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNotePostazione.DefaultCellStyle.Format = ""
                        ColonnaNotePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNotePostazione.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaNotePostazione.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaNotePostazione.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaNotePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting on notes compares the whole note text. Two notes with the same
                        ' opening words are ordered by the first character where they differ.
                        ColonnaNotePostazione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaNotePostazione)

                    ' TELEFONO_2 through TELEFONO_FAX repeat the TELEFONO block. Each one is
                    ' String-typed so that leading zeros and symbols stay as entered.
                    Case IndiceColonnaTabellaPostazioni.TELEFONO_2
                        ' The second phone number has its own member, so building it leaves
                        ' ColonnaTelefono and its column untouched, and both columns can be in the
                        ' grid at once.
                        ColonnaTelefono2 = New DataGridViewTextBoxColumn()
                        ColonnaTelefono2.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaTelefono2.ValueType = System.Type.GetType("System.String")

                        ColonnaTelefono2.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaTelefono2.DefaultCellStyle.Format = ""
                        ColonnaTelefono2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefono2.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaTelefono2.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaTelefono2.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaTelefono2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefono2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaTelefono2)

                    ' The first home phone is String-typed, like the other phone columns.
                    Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE
                        ColonnaTelefonoAbitazione = New DataGridViewTextBoxColumn()
                        ColonnaTelefonoAbitazione.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ' A String value type keeps spaces, dashes and brackets in a home number
                        ' exactly as entered, because no numeric parsing takes place.
                        ColonnaTelefonoAbitazione.ValueType = System.Type.GetType("System.String")

                        ColonnaTelefonoAbitazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaTelefonoAbitazione.DefaultCellStyle.Format = ""
                        ColonnaTelefonoAbitazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefonoAbitazione.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaTelefonoAbitazione.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaTelefonoAbitazione.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaTelefonoAbitazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefonoAbitazione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaTelefonoAbitazione)

                    ' The second home phone is String-typed, like the other phone columns.
                    Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2
                        ' The second home phone does not depend on the first. A configuration with
                        ' only a TELEFONO_ABITAZIONE_2 slot adds this column and no
                        ' TELEFONO_ABITAZIONE column.
                        ColonnaTelefonoAbitazione2 = New DataGridViewTextBoxColumn()
                        ColonnaTelefonoAbitazione2.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaTelefonoAbitazione2.ValueType = System.Type.GetType("System.String")

                        ColonnaTelefonoAbitazione2.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaTelefonoAbitazione2.DefaultCellStyle.Format = ""
                        ColonnaTelefonoAbitazione2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefonoAbitazione2.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaTelefonoAbitazione2.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaTelefonoAbitazione2.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaTelefonoAbitazione2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefonoAbitazione2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaTelefonoAbitazione2)

                    ' The mobile phone is String-typed, like the other phone columns.
                    Case IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE
                        ColonnaTelefonoMobile = New DataGridViewTextBoxColumn()
                        ColonnaTelefonoMobile.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaTelefonoMobile.ValueType = System.Type.GetType("System.String")

                        ColonnaTelefonoMobile.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaTelefonoMobile.DefaultCellStyle.Format = ""
                        ' Left alignment lines up phone numbers of different lengths on their
                        ' first character rather than on their last.
                        ColonnaTelefonoMobile.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefonoMobile.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaTelefonoMobile.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaTelefonoMobile.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaTelefonoMobile.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefonoMobile.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaTelefonoMobile)

                    ' The fax number is String-typed, like the other phone columns.
                    Case IndiceColonnaTabellaPostazioni.TELEFONO_FAX
                        ColonnaTelefonoFax = New DataGridViewTextBoxColumn()
                        ColonnaTelefonoFax.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaTelefonoFax.ValueType = System.Type.GetType("System.String")

                        ColonnaTelefonoFax.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' An empty Format means the fax number is shown without any digit grouping
                        ' or mask, character for character as stored.
                        ColonnaTelefonoFax.DefaultCellStyle.Format = ""
                        ColonnaTelefonoFax.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTelefonoFax.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaTelefonoFax.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaTelefonoFax.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaTelefonoFax.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTelefonoFax.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaTelefonoFax)

                    ' The three cost-centre levels use the image-and-text column type, like the
                    ' location levels.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO
                        ' The cost-centre columns use the same image-and-text class as the
                        ' location levels. Because Columns.Add accepts an instance of it, that
                        ' class is a DataGridViewColumn.
                        ColonnaDescrizioneCentroCosto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneCentroCosto.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneCentroCosto.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Format = ""
                        ' MiddleLeft here matches the location levels, so all image-and-text
                        ' columns built by this method line up their content the same way.
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroCosto.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneCentroCosto.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizioneCentroCosto.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneCentroCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroCosto.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto)

                    ' The second cost-centre level has the same set-up as the first.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO
                        ' The second cost-centre level is built by its own Case. A slot holding
                        ' only DESCRIZIONE_CENTRO_SUB_COSTO adds this column without the first
                        ' level.
                        ColonnaDescrizioneCentroSubCosto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneCentroSubCosto.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneCentroSubCosto.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroSubCosto.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ' Name is set from this slot's own NomeColonna. The three cost-centre
                        ' columns are told apart by Tag even if their configured names are alike.
                        ColonnaDescrizioneCentroSubCosto.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizioneCentroSubCosto.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneCentroSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroSubCosto.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto)

                    ' The third cost-centre level has the same set-up as the first two.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                        ' With all three cost-centre levels in consecutive slots, the grid shows
                        ' them side by side in slot order, whatever the order of these Case
                        ' clauses.
                        ColonnaDescrizioneCentroSubSubCosto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneCentroSubSubCosto.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneCentroSubSubCosto.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroSubSubCosto.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneCentroSubSubCosto.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ' Visible is copied from SwMostraColonna once. A later change to the slot
                        ' does not reach this column until the method runs again.
                        ColonnaDescrizioneCentroSubSubCosto.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneCentroSubSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroSubSubCosto.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto)

                    ' Each of the three flags has two independent columns: a description using
                    ' image-and-text, and a note using plain text. Either one can be configured
                    ' without the other.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE
                        ' Because flag 1's description and note are separate Case clauses, each
                        ' lands at its own slot position. The two columns need not be next to each
                        ' other in the grid.
                        ColonnaDescrizioneFlag1Postazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneFlag1Postazione.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneFlag1Postazione.ValueType = System.Type.GetType("System.String")

                        ' The font is the grid font's family, size and style, so the flag
                        ' description looks like the ordinary text columns.
                        ColonnaDescrizioneFlag1Postazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneFlag1Postazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag1Postazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag1Postazione.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneFlag1Postazione.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizioneFlag1Postazione.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneFlag1Postazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag1Postazione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1Postazione)

                    ' The note for flag 1 is a plain text column. It is added only if its own slot
                    ' is configured.
                    Case IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE
                        ' The flag 1 note is held in ColonnaNoteFlag1Postazione, a different
                        ' member from the flag 1 description, so building one does not replace the
                        ' other.
                        ColonnaNoteFlag1Postazione = New DataGridViewTextBoxColumn()
                        ColonnaNoteFlag1Postazione.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaNoteFlag1Postazione.ValueType = System.Type.GetType("System.String")

                        ColonnaNoteFlag1Postazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNoteFlag1Postazione.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag1Postazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag1Postazione.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaNoteFlag1Postazione.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ' A hidden flag note column still receives a cell in every row that exists
                        ' when Add runs, so values can be written to it before it is shown.
                        ColonnaNoteFlag1Postazione.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaNoteFlag1Postazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag1Postazione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1Postazione)

                    ' The description for flag 2 has the same set-up as the description for flag
                    ' 1.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE
                        ' Flag 2's description is built by its own Case, independent of flag 1.
                        ' Configuring only flag 2 gives a grid with no flag 1 column.
                        ColonnaDescrizioneFlag2Postazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneFlag2Postazione.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneFlag2Postazione.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneFlag2Postazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneFlag2Postazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag2Postazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag2Postazione.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneFlag2Postazione.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizioneFlag2Postazione.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ' NotSet hands the flag 2 description's sizing to the grid's
                        ' AutoSizeColumnsMode, the same as every other column built here.
                        ColonnaDescrizioneFlag2Postazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag2Postazione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2Postazione)

                    ' The note for flag 2 is a plain text column, like the note for flag 1.
                    Case IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE
                        ' The flag 2 note follows the same text box set-up as the flag 1 note, and
                        ' it is stored in ColonnaNoteFlag2Postazione.
                        ColonnaNoteFlag2Postazione = New DataGridViewTextBoxColumn()
                        ColonnaNoteFlag2Postazione.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaNoteFlag2Postazione.ValueType = System.Type.GetType("System.String")

                        ColonnaNoteFlag2Postazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNoteFlag2Postazione.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag2Postazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag2Postazione.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ' UCase leaves digits unchanged, so a NomeColonna ending in "2" keeps that
                        ' digit in the Name.
                        ColonnaNoteFlag2Postazione.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaNoteFlag2Postazione.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaNoteFlag2Postazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag2Postazione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2Postazione)

                    ' The description for flag 3 has the same set-up as the other flag
                    ' descriptions.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE
                        ' Flag 3's description is held in ColonnaDescrizioneFlag3Postazione and
                        ' built only when a slot holds DESCRIZIONE_FLAG3_POSTAZIONE.
                        ColonnaDescrizioneFlag3Postazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneFlag3Postazione.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneFlag3Postazione.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneFlag3Postazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneFlag3Postazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag3Postazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag3Postazione.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ' HeaderText is copied as a string now. Changing IntestazioneColonna in
                        ' TabellaPostazioni later does not rename this header until the method
                        ' runs again.
                        ColonnaDescrizioneFlag3Postazione.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizioneFlag3Postazione.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneFlag3Postazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag3Postazione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3Postazione)

                    ' The note for flag 3 is a plain text column, like the other flag notes.
                    Case IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE
                        ' The flag 3 note repeats the flag note set-up line for line. Only the
                        ' member and the IndiceColonna differ from the flag 1 and flag 2 notes.
                        ColonnaNoteFlag3Postazione = New DataGridViewTextBoxColumn()
                        ColonnaNoteFlag3Postazione.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaNoteFlag3Postazione.ValueType = System.Type.GetType("System.String")

                        ColonnaNoteFlag3Postazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaNoteFlag3Postazione.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag3Postazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag3Postazione.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaNoteFlag3Postazione.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaNoteFlag3Postazione.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaNoteFlag3Postazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag3Postazione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        ' After the flag 3 note is added, the loop moves to the next slot. Columns
                        ' built by earlier slots keep their indexes.
                        Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3Postazione)

                    ' The enum value TIPO_POSTAZIONE is stored in the field
                    ' ColonnaDescrizioneTipoPostazione, so the two names differ.
                    Case IndiceColonnaTabellaPostazioni.TIPO_POSTAZIONE
                        ' TIPO_POSTAZIONE uses the image-and-text class, unlike the plain text
                        ' columns for contacts and audit fields.
                        ColonnaDescrizioneTipoPostazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneTipoPostazione.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneTipoPostazione.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneTipoPostazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneTipoPostazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoPostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoPostazione.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ' The Tag value is a copy of the enum, so changing the slot's
                        ' IndiceColonna later leaves this column's Tag as it is.
                        ColonnaDescrizioneTipoPostazione.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizioneTipoPostazione.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneTipoPostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoPostazione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoPostazione)

                    ' ATTIVA_ASSISTENZA is a Boolean held in a text box column. The value is shown
                    ' as text, centred, not as a check box. An edited value is parsed back to
                    ' Boolean through ValueType.
                    Case IndiceColonnaTabellaPostazioni.ATTIVA_ASSISTENZA
                        ' The flag is edited by typing text. Text that does not convert to Boolean
                        ' raises the grid's DataError event and is not stored in the cell.
                        ColonnaAttivaAssistenza = New DataGridViewTextBoxColumn()
                        ColonnaAttivaAssistenza.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ' GetType(System.Boolean) is the same Type as GetType(Boolean), which
                        ' SWPUBLIC uses further down.
                        ColonnaAttivaAssistenza.ValueType = GetType(System.Boolean)

                        ColonnaAttivaAssistenza.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' With no format, a True value appears as the text "True" and a False
                        ' value as "False", centred in the cell.
                        ColonnaAttivaAssistenza.DefaultCellStyle.Format = ""
                        ' Centred alignment is used only for the Boolean columns in this method.
                        ColonnaAttivaAssistenza.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaAttivaAssistenza.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaAttivaAssistenza.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaAttivaAssistenza.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaAttivaAssistenza.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' In an ascending sort, False comes before True, because Boolean compares
                        ' False as the smaller value. Empty cells are grouped apart from both.
                        ColonnaAttivaAssistenza.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        ' Any exception from Add is discarded, and the loop goes on with this
                        ' column left off the grid. The field still refers to the new, unattached
                        ' column. Columns added without a Try stop the whole method if Add throws.
                        Try
                            ' DataGridView throws InvalidOperationException when a column whose
                            ' SortMode is Automatic is added to a grid whose SelectionMode is
                            ' FullColumnSelect or ColumnHeaderSelect. That is one way this Add can
                            ' fail.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaAttivaAssistenza)
                        Catch ex As Exception

                        End Try


                    ' The support supplier description uses image-and-text, like the other
                    ' support-related descriptions that follow.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FORNITORE_SUPPORTO

                        ' The support supplier column is created new on each call, like the
                        ' others, so an earlier reference to ColonnaDescrizioneFornitoreSupporto
                        ' goes stale after a rebuild.
                        ColonnaDescrizioneFornitoreSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneFornitoreSupporto.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneFornitoreSupporto.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' An IntestazioneColonna that is Nothing gives a header with no text. The
                        ' column is still added.
                        ColonnaDescrizioneFornitoreSupporto.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneFornitoreSupporto.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizioneFornitoreSupporto.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneFornitoreSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFornitoreSupporto.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreSupporto)

                    ' The contract description uses the same image-and-text set-up.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO
                        ' DefaultCellStyle is first read here on a new column, so the grid creates
                        ' a fresh style object for it. The settings below belong to the contract
                        ' column alone.
                        ColonnaDescrizioneContratto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneContratto.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneContratto.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneContratto.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneContratto.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ' Hiding the contract column keeps it in Columns, so code that finds it by
                        ' Tag or Name still finds it whether or not it is shown.
                        ColonnaDescrizioneContratto.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneContratto.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)

                    ' The field name ColonnaDescrizionePriorità contains an accented letter. Keep
                    ' it exactly as written wherever it is referenced.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PRIORITA
                        ' The Case value DESCRIZIONE_PRIORITA has no accent, while the member it
                        ' fills does. A search for one spelling does not find the other.
                        ColonnaDescrizionePriorità = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizionePriorità.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizionePriorità.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' HeaderText and Name accept any characters the configuration holds. UCase
                        ' turns an accented lower-case letter into its accented capital.
                        ColonnaDescrizionePriorità.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizionePriorità.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizionePriorità.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePriorità.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)

                    ' The coverage description uses the same image-and-text set-up.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_COPERTURA
                        ' The coverage column is an image-and-text column with a String value
                        ' type, the same as the other support descriptions around it.
                        ColonnaDescrizioneCopertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneCopertura.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneCopertura.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCopertura.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneCopertura.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizioneCopertura.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ' If the grid's AutoSizeColumnsMode is AllCells or DisplayedCells, NotSet
                        ' lets the coverage column widen to its longest text like every other
                        ' column here.
                        ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCopertura.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)

                    ' The first-level support group type is stored in
                    ' ColonnaDescrizioneTipoSupporto1.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO
                        ' The case for the first support-group level fills
                        ' ColonnaDescrizioneTipoSupporto1, whose name leaves out the word for
                        ' group.
                        ColonnaDescrizioneTipoSupporto1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneTipoSupporto1.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneTipoSupporto1.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneTipoSupporto1.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneTipoSupporto1.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoSupporto1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoSupporto1.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneTipoSupporto1.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ' A hidden first-level column can be shown later by setting its Visible to
                        ' True. No rebuild is needed, because the column is already in the grid.
                        ColonnaDescrizioneTipoSupporto1.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneTipoSupporto1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoSupporto1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSupporto1)

                    ' The second-level support group type is stored in
                    ' ColonnaDescrizioneTipoSupporto2.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO
                        ' The second support-group level fills ColonnaDescrizioneTipoSupporto2 and
                        ' is built independently of the first level.
                        ColonnaDescrizioneTipoSupporto2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneTipoSupporto2.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneTipoSupporto2.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneTipoSupporto2.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneTipoSupporto2.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoSupporto2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoSupporto2.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneTipoSupporto2.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizioneTipoSupporto2.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneTipoSupporto2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic sorting orders the rows by this column's text. Sorting on it
                        ' changes the row order of every other column as well.
                        ColonnaDescrizioneTipoSupporto2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoSupporto2)

                    ' The support group description uses the same image-and-text set-up.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_GRUPPO_SUPPORTO
                        ' The support group and its two type levels are three separate cases. Any
                        ' of them can appear in the grid without the others.
                        ColonnaDescrizioneGruppoSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneGruppoSupporto.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDescrizioneGruppoSupporto.ValueType = System.Type.GetType("System.String")

                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDescrizioneGruppoSupporto.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDescrizioneGruppoSupporto.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneGruppoSupporto.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        ' Columns.Add returns the new column's index, which is not kept. The
                        ' member holds the column itself instead.
                        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)

                    ' This is the second Boolean flag. Like ATTIVA_ASSISTENZA it is shown as
                    ' centred text, and its Add is wrapped in a Try that discards any exception.
                    Case IndiceColonnaTabellaPostazioni.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                        ' This Boolean column repeats the ATTIVA_ASSISTENZA set-up line for line.
                        ' Only the member and the IndiceColonna differ.
                        ColonnaAttivaAggiornamentoAutomatico = New DataGridViewTextBoxColumn()
                        ColonnaAttivaAggiornamentoAutomatico.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaAttivaAggiornamentoAutomatico.ValueType = GetType(System.Boolean)

                        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Format = ""
                        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaAttivaAggiornamentoAutomatico.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaAttivaAggiornamentoAutomatico.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ' Visible is read from the slot once. Changing SwMostraColonna afterwards
                        ' does not show or hide this column by itself.
                        ColonnaAttivaAggiornamentoAutomatico.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaAttivaAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaAttivaAggiornamentoAutomatico.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        ' If Add throws, this column is missing from the grid while the field
                        ' still holds it.
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaAttivaAggiornamentoAutomatico)

                        Catch ex As Exception

                        End Try

                    ' This is the only column in this method that is typed Date.
                    Case IndiceColonnaTabellaPostazioni.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                        ' The Date column is edited by typing. Typed text is parsed as a date, and
                        ' text that does not parse raises the grid's DataError event and is not
                        ' stored.
                        ColonnaDataUltimoAggiornamentoAutomatico = New DataGridViewTextBoxColumn()
                        ColonnaDataUltimoAggiornamentoAutomatico.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ' FormatoDataOraBreve only applies when a cell value is a Date. A value
                        ' stored as a string is shown as it is, without that format.
                        ColonnaDataUltimoAggiornamentoAutomatico.ValueType = GetType(Date)


                        ' The font matches the other columns, so only the format and the right
                        ' alignment set the date column apart.
                        ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ' The format string comes from FormatoDataOraBreve, so every column that
                        ' uses it shows dates the same way.
                        ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ' Right alignment is used only for this column.
                        ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' The header comes from the slot like every other header, so it can be
                        ' worded freely without affecting the Date value type.
                        ColonnaDataUltimoAggiornamentoAutomatico.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ' Name is upper-cased here too. A lookup by Name for this column uses the
                        ' same upper-case form as for the text columns.
                        ColonnaDataUltimoAggiornamentoAutomatico.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ' A hidden date column keeps its format and type, so showing it later
                        ' displays dates in FormatoDataOraBreve without a rebuild.
                        ColonnaDataUltimoAggiornamentoAutomatico.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ' The format string is copied into the style when the method runs. A later
                        ' change to ChiaviRegistro_public.FormatoDataOraBreve reaches only columns
                        ' built by a later call.
                        ColonnaDataUltimoAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' When the cells hold Date values, the automatic sort puts 2 March before
                        ' 10 March. A text comparison would put them the other way round.
                        ColonnaDataUltimoAggiornamentoAutomatico.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        ' Same Try pattern: an exception from Add is discarded and the loop
                        ' continues without this column.
                        Try
                            ' This Add can fail for the same reasons as the others, for example an
                            ' Automatic SortMode on a grid whose SelectionMode selects whole
                            ' columns.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataUltimoAggiornamentoAutomatico)
                        Catch ex As Exception

                        End Try


                    ' The department is a plain left-aligned text column with no format.
                    Case IndiceColonnaTabellaPostazioni.DIPARTIMENTO

                        ' The department is held in ColonnaDipartimento as a
                        ' DataGridViewTextBoxColumn with a String value type.
                        ColonnaDipartimento = New DataGridViewTextBoxColumn()
                        ColonnaDipartimento.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaDipartimento.ValueType = System.Type.GetType("System.String")

                        ColonnaDipartimento.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaDipartimento.DefaultCellStyle.Format = ""
                        ' Left alignment and an empty format show the department text as stored,
                        ' matching the other plain text columns.
                        ColonnaDipartimento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDipartimento.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaDipartimento.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaDipartimento.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaDipartimento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDipartimento.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaDipartimento)

                    ' DESCRIZIONE_POSTAZIONE_MANAGER is stored in ColonnaPostazioneManager and
                    ' uses the image-and-text column type.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE_MANAGER

                        ' DESCRIZIONE_POSTAZIONE_MANAGER builds a column separate from
                        ' DESCRIZIONE_POSTAZIONE, so both can appear in the same grid, each at its
                        ' own slot position.
                        ColonnaPostazioneManager = New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
                        ColonnaPostazioneManager.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaPostazioneManager.ValueType = System.Type.GetType("System.String")

                        ColonnaPostazioneManager.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaPostazioneManager.DefaultCellStyle.Format = ""
                        ColonnaPostazioneManager.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPostazioneManager.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaPostazioneManager.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ' The manager column's visibility is set before Add, like the others, so a
                        ' hidden manager column adds nothing to what is displayed.
                        ColonnaPostazioneManager.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaPostazioneManager.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPostazioneManager.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaPostazioneManager)


                    ' MATRICOLA_AZIENDALE is typed String, so values with leading zeros keep them.
                    Case IndiceColonnaTabellaPostazioni.MATRICOLA_AZIENDALE

                        ' The company serial number is held in ColonnaMatricolaAziendale, and its
                        ' value type is set with GetType(String).
                        ColonnaMatricolaAziendale = New DataGridViewTextBoxColumn()
                        ColonnaMatricolaAziendale.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ' GetType(String) gives the same Type as the Type.GetType("System.String")
                        ' calls above.
                        ColonnaMatricolaAziendale.ValueType = GetType(String)

                        ColonnaMatricolaAziendale.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaMatricolaAziendale.DefaultCellStyle.Format = ""
                        ColonnaMatricolaAziendale.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaMatricolaAziendale.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaMatricolaAziendale.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaMatricolaAziendale.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaMatricolaAziendale.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' As text, "100" sorts before "99", because "1" comes before "9". Serial
                        ' numbers sort in numeric order only when they all have the same number of
                        ' digits.
                        ColonnaMatricolaAziendale.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaMatricolaAziendale)


                    ' SWPUBLIC is stored in ColonnaMostraInRubrica. It is a Boolean shown as
                    ' centred text, like the other flags, but its Add has no Try, so an exception
                    ' there ends the method.
                    Case IndiceColonnaTabellaPostazioni.SWPUBLIC

                        ' ColonnaMostraInRubrica is typed like the other two Boolean columns, so
                        ' its displayed text and its DataError behaviour on bad input match
                        ' theirs.
                        ColonnaMostraInRubrica = New DataGridViewTextBoxColumn()
                        ColonnaMostraInRubrica.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaMostraInRubrica.ValueType = GetType(Boolean)

                        ColonnaMostraInRubrica.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaMostraInRubrica.DefaultCellStyle.Format = ""
                        ColonnaMostraInRubrica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaMostraInRubrica.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaMostraInRubrica.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ' SWPUBLIC's column can be hidden like any other. Its cells still hold
                        ' Boolean values for code that reads them.
                        ColonnaMostraInRubrica.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaMostraInRubrica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMostraInRubrica.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaMostraInRubrica)

                    ' PREFISSO is typed String, so a prefix keeps any leading zeros and sorts as
                    ' text.
                    Case IndiceColonnaTabellaPostazioni.PREFISSO

                        ' The prefix is held in ColonnaPrefisso, a plain text box column with
                        ' GetType(String) as its value type.
                        ColonnaPrefisso = New DataGridViewTextBoxColumn()
                        ColonnaPrefisso.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaPrefisso.ValueType = GetType(String)

                        ColonnaPrefisso.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaPrefisso.DefaultCellStyle.Format = ""
                        ColonnaPrefisso.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPrefisso.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaPrefisso.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaPrefisso.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaPrefisso.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Sorting compares text, so a prefix "02" sorts before "1", because "0"
                        ' comes before "1".
                        ColonnaPrefisso.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        Me.GrigliaDatiVB.Columns.Add(ColonnaPrefisso)

                    ' RUOLO is the last case. It is a plain left-aligned text column.
                    Case IndiceColonnaTabellaPostazioni.RUOLO


                        ' RUOLO is handled last in the Select, but that does not make it the last
                        ' grid column. A role slot placed first makes it column 0.
                        ColonnaRuolo = New DataGridViewTextBoxColumn()
                        ColonnaRuolo.Tag = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IndiceColonna
                        ColonnaRuolo.ValueType = GetType(String)

                        ColonnaRuolo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                        ColonnaRuolo.DefaultCellStyle.Format = ""
                        ColonnaRuolo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaRuolo.HeaderText = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).IntestazioneColonna
                        ColonnaRuolo.Name = UCase(TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).NomeColonna)

                        ColonnaRuolo.Visible = TabellaPostazioni.ColonnaPerOrdine(ColonnaPerOrdine).SwMostraColonna

                        ColonnaRuolo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaRuolo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                        ' After the RUOLO column is added, the loop goes on to the next slot. Past
                        ' ULTIMA_COLONNA, the grid holds one column for each filled slot whose
                        ' IndiceColonna matched a Case and whose Add did not throw.
                        Me.GrigliaDatiVB.Columns.Add(ColonnaRuolo)

                End Select

            End If

        Next

	End Sub
	

End Class
