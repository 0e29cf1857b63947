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
        For IndiceColonnaOrdinale As IndiceColonnaTabellaHardware = TabellaHardware.PRIMA_COLONNA To TabellaHardware.ULTIMA_COLONNA
            ' A position with no entry is skipped, so the grid can end up with fewer columns
            ' than there are positions. Grid column indexes then stop matching ordinal
            ' positions, and a column has to be found by Name or Tag rather than by its
            ' ordinal.
            If TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale) IsNot Nothing Then
                ' Only the indexes listed in the Cases below produce a column. An
                ' IndiceColonna with no matching Case adds nothing and leaves no gap. If two
                ' positions carry the same IndiceColonna, two separate columns are added and
                ' the form field ends up pointing at the later one.
                Select Case TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                    ' DESCRIZIONE_ORGANIZZAZIONE uses
                    ' ImageControls.DataGridViewImageAndTextColumn, like the other
                    ' lookup-description cases. It is the only column built with a bold font.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE
                        ' The field keeps the column built in the latest pass. If a later
                        ' rebuild leaves this index out of the saved order, Clear has taken
                        ' the old column out of GrigliaDatiVB.Columns but the field still
                        ' refers to it. Code reading the field cannot assume the column is in
                        ' the grid. The same applies to every column field assigned below.
                        ColonnaDescrizioneOrganizzazione = New ImageControls.DataGridViewImageAndTextColumn
                        ' Tag holds the IndiceColonna value. It is the one setting that
                        ' identifies the logical column no matter where the user placed it,
                        ' what header it shows or what name it was saved under. Keep this line
                        ' whenever a Case is copied to add a new column.
                        ColonnaDescrizioneOrganizzazione.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' CStr("").GetType is the String type, the same as GetType(String). It
                        ' marks the cells as text for formatting.
                        ColonnaDescrizioneOrganizzazione.ValueType = CStr("").GetType
                        ' Or-ing the grid font's style with Bold keeps whatever style the grid
                        ' font already has and adds bold, so an italic grid font gives bold
                        ' italic here. This organisation column is the only one in the loop
                        ' that is made bold.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        ' An empty Format applies no format string, so the value is shown as
                        ' its plain text.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' The header text is taken from IntestazioneColonna as saved and not
                        ' derived from the index, so two different columns can end up showing
                        ' the same header.
                        ColonnaDescrizioneOrganizzazione.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ' Name is the upper-cased NomeColonna, so "Sede" becomes "SEDE". Code
                        ' that looks a column up by name has to use the upper-case form or
                        ' compare without regard to case.
                        ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Visible comes from the saved SwMostraColonna flag. A hidden column
                        ' is still created and added, so it keeps its place in the order and
                        ' can still be found by Name or Tag.
                        ColonnaDescrizioneOrganizzazione.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ' NotSet makes the column follow the grid's AutoSizeColumnsMode
                        ' instead of sizing itself.
                        ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' Automatic lets a click on the header sort the grid by this column.
                        ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            ' If Add throws, the empty Catch drops this one column and the
                            ' loop goes on with the next position. For example, a column with
                            ' SortMode Automatic cannot go into a grid whose SelectionMode is
                            ' FullColumnSelect, and DataGridView raises
                            ' InvalidOperationException in that case. The grid then lacks the
                            ' column and no message is shown, while the form field still
                            ' refers to the column that was not added. Every Add below behaves
                            ' the same way.
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_AREA is an image-and-text column with a String value and the
                    ' grid's own font style.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA
                        ColonnaDescrizioneArea = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneArea.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneArea.ValueType = CStr("").GetType
                        ' FontStyle.Regular is 0, so Style Or Regular is simply the grid
                        ' font's own style. These columns copy the grid font as it is and do
                        ' not strip bold or italic from it. A bold grid font therefore makes
                        ' every column bold, and the organisation column then looks no
                        ' different from the rest.
                        ColonnaDescrizioneArea.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneArea.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneArea.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneArea.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneArea.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneArea.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneArea.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneArea.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_SITO is built exactly like DESCRIZIONE_AREA: image-and-text,
                    ' String, left-aligned.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_SITO
                        ColonnaDescrizioneSito = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneSito.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneSito.ValueType = CStr("").GetType
                        ColonnaDescrizioneSito.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneSito.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSito.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSito.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneSito.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneSito.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneSito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSito.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_BUILDING is an image-and-text column with the same settings
                    ' as the other location descriptions.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING
                        ColonnaDescrizioneBuilding = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneBuilding.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneBuilding.ValueType = CStr("").GetType
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneBuilding.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneBuilding.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneBuilding.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneBuilding.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneBuilding.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneBuilding.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_PIANO is an image-and-text column with the same settings as
                    ' the other location descriptions.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO
                        ColonnaDescrizionePiano = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizionePiano.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizionePiano.ValueType = CStr("").GetType
                        ColonnaDescrizionePiano.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePiano.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePiano.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePiano.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizionePiano.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizionePiano.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizionePiano.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePiano.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_ROOM is an image-and-text column with the same settings as
                    ' the other location descriptions.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM
                        ColonnaDescrizioneRoom = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 23 06 2015
                        ColonnaDescrizioneRoom.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneRoom.ValueType = CStr("").GetType
                        ColonnaDescrizioneRoom.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneRoom.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneRoom.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRoom.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneRoom.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        'nuova 25-06-2010
                        ColonnaDescrizioneRoom.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneRoom.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRoom.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_POSTAZIONE is an image-and-text column. The owner's
                    ' workstation has its own separate case,
                    ' DESCRIZIONE_POSTAZIONE_PROPRIETARIO.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE
                        ColonnaDescrizionePostazione = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizionePostazione.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizionePostazione.ValueType = CStr("").GetType
                        ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazione.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizionePostazione.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizionePostazione.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_HARDWARE_ESTESA uses the image-and-text column, while
                    ' DESCRIZIONE_HARDWARE further down uses a plain text box column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA
                        ColonnaDescrizioneHardwareEstesa = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneHardwareEstesa.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneHardwareEstesa.ValueType = CStr("").GetType
                        ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneHardwareEstesa.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneHardwareEstesa.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneHardwareEstesa.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneHardwareEstesa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneHardwareEstesa.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardwareEstesa)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_TIPO_HARDWARE is an image-and-text column with a String
                    ' value.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE
                        ColonnaDescrizioneTipoHardware = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneTipoHardware.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneTipoHardware.ValueType = CStr("").GetType
                        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoHardware.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneTipoHardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneTipoHardware.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneTipoHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoHardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoHardware)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_PRODUTTORE_HARDWARE is an image-and-text column.
                    ' DESCRIZIONE_PRODUTTORE_RILEVATA is a separate text box column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE
                        ColonnaDescrizioneProduttoreHardware = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneProduttoreHardware.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneProduttoreHardware.ValueType = CStr("").GetType
                        ColonnaDescrizioneProduttoreHardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneProduttoreHardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneProduttoreHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneProduttoreHardware.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneProduttoreHardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneProduttoreHardware.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneProduttoreHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneProduttoreHardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreHardware)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_MODELLO_HARDWARE is an image-and-text column.
                    ' DESCRIZIONE_MODELLO_RILEVATA is a separate text box column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE
                        ColonnaDescrizioneModelloHardware = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneModelloHardware.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneModelloHardware.ValueType = CStr("").GetType
                        ColonnaDescrizioneModelloHardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneModelloHardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneModelloHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneModelloHardware.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneModelloHardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneModelloHardware.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneModelloHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneModelloHardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloHardware)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_CENTRO_COSTO is the first of three cost centre levels. All
                    ' three are image-and-text String columns.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO
                        ColonnaDescrizioneCentroCosto = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneCentroCosto.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneCentroCosto.ValueType = CStr("").GetType
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroCosto.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneCentroCosto.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneCentroCosto.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneCentroCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroCosto.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_CENTRO_SUB_COSTO is the second cost centre level, with the
                    ' same settings as the first.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO
                        ColonnaDescrizioneCentroSubCosto = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneCentroSubCosto.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneCentroSubCosto.ValueType = CStr("").GetType
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroSubCosto.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneCentroSubCosto.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneCentroSubCosto.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneCentroSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_CENTRO_SUB_SUB_COSTO is the third cost centre level, with
                    ' the same settings as the first.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                        ColonnaDescrizioneCentroSubSubCosto = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneCentroSubSubCosto.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneCentroSubSubCosto.ValueType = CStr("").GetType
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCentroSubSubCosto.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneCentroSubSubCosto.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneCentroSubSubCosto.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneCentroSubSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCentroSubSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_CONTRATTO is an image-and-text column. Its visibility also
                    ' depends on ConfigurazioneLanleRix.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO
                        ColonnaDescrizioneContratto = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneContratto.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneContratto.ValueType = CStr("").GetType
                        ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneContratto.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneContratto.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' ConfigurazioneLanleRix equal to 1 hides this column whatever the
                        ' user saved. Any other value, 0 included, follows SwMostraColonna.
                        ' The column is still built and added in both cases, so it keeps its
                        ' slot in the saved order and can still be found by Name or Tag. The
                        ' same rule is repeated for DESCRIZIONE_PRIORITA,
                        ' DESCRIZIONE_COPERTURA, DESCRIZIONE_GRUPPO_SUPPORTO,
                        ' ATTIVA_ASSISTENZA, DESCRIZIONE_FORNITORE_SUPPORTO and both
                        ' DESCRIZIONE_TIPO_GRUPPO_SUPPORTO cases, so a change to the rule has
                        ' to be made in all eight places.
                        If ConfigurazioneLanleRix <> 1 Then
                            ColonnaDescrizioneContratto.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ' Visible is forced to False here. A user who has ticked this
                            ' column in the saved settings still does not see it while the
                            ' configuration is 1.
                            ColonnaDescrizioneContratto.Visible = False
                        End If
                        ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_PRIORITA follows the same ConfigurazioneLanleRix rule as
                    ' DESCRIZIONE_CONTRATTO.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA
                        ColonnaDescrizionePriorità = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizionePriorità.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizionePriorità.ValueType = CStr("").GetType
                        ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePriorità.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizionePriorità.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Under configuration 1 the saved flag is ignored and the column stays
                        ' hidden.
                        If ConfigurazioneLanleRix <> 1 Then
                            ColonnaDescrizionePriorità.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ColonnaDescrizionePriorità.Visible = False
                        End If
                        ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_COPERTURA follows the same ConfigurazioneLanleRix rule as
                    ' DESCRIZIONE_CONTRATTO.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA
                        ColonnaDescrizioneCopertura = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneCopertura.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneCopertura.ValueType = CStr("").GetType
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneCopertura.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneCopertura.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Under configuration 1 this column is hidden regardless of
                        ' SwMostraColonna.
                        If ConfigurazioneLanleRix <> 1 Then
                            ColonnaDescrizioneCopertura.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ColonnaDescrizioneCopertura.Visible = False
                        End If
                        ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_FORNITORE_ACQUISTO is not subject to the
                    ' ConfigurazioneLanleRix rule and always follows SwMostraColonna, unlike
                    ' DESCRIZIONE_FORNITORE_SUPPORTO.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO
                        ColonnaDescrizioneFornitoreAcquisto = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneFornitoreAcquisto.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneFornitoreAcquisto.ValueType = CStr("").GetType
                        ColonnaDescrizioneFornitoreAcquisto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFornitoreAcquisto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFornitoreAcquisto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFornitoreAcquisto.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneFornitoreAcquisto.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneFornitoreAcquisto.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneFornitoreAcquisto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFornitoreAcquisto.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreAcquisto)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_GRUPPO_SUPPORTO follows the same ConfigurazioneLanleRix rule
                    ' as DESCRIZIONE_CONTRATTO.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO
                        ColonnaDescrizioneGruppoSupporto = New ImageControls.DataGridViewImageAndTextColumn
                        'nuova 13 07 2015
                        ColonnaDescrizioneGruppoSupporto.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneGruppoSupporto.ValueType = CStr("").GetType
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneGruppoSupporto.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Under configuration 1 this column is hidden regardless of
                        ' SwMostraColonna.
                        If ConfigurazioneLanleRix <> 1 Then
                            ColonnaDescrizioneGruppoSupporto.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ColonnaDescrizioneGruppoSupporto.Visible = False
                        End If
                        ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)
                        Catch ex As Exception

                        End Try

                    ' From here on, apart from the flag and owner-workstation descriptions and
                    ' the support cases, the columns are plain DataGridViewTextBoxColumn.
                    Case IndiceColonnaTabellaHardware.NUMERO_BOLLA
                        ColonnaNumeroBolla = New DataGridViewTextBoxColumn
                        ColonnaNumeroBolla.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNumeroBolla.ValueType = CStr("").GetType
                        ColonnaNumeroBolla.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNumeroBolla.DefaultCellStyle.Format = ""
                        ColonnaNumeroBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNumeroBolla.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNumeroBolla.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNumeroBolla.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNumeroBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroBolla.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNumeroBolla)
                        Catch ex As Exception

                        End Try

                    ' DATA_BOLLA is a DateTime column using the shared short date-time format,
                    ' right-aligned.
                    Case IndiceColonnaTabellaHardware.DATA_BOLLA
                        ColonnaDataBolla = New DataGridViewTextBoxColumn
                        ColonnaDataBolla.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' Now.GetType is the DateTime type, so the cell value goes through the
                        ' date format below instead of being shown as raw text.
                        ColonnaDataBolla.ValueType = Now.GetType
                        ColonnaDataBolla.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The format string is read from ChiaviRegistro.FormatoDataOraBreve at
                        ' the moment the columns are built and stored in the style. A later
                        ' change to that value only shows once the columns are built again.
                        ColonnaDataBolla.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ' Dates and numbers are right-aligned, text is left-aligned, and the
                        ' Boolean columns are centred.
                        ColonnaDataBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataBolla.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataBolla.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataBolla.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataBolla.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataBolla)
                        Catch ex As Exception

                        End Try

                    ' DATA_DECORRENZA_GARANZIA has the same DateTime settings as DATA_BOLLA.
                    Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA
                        ColonnaDataDecorrenzaGaranzia = New DataGridViewTextBoxColumn
                        ColonnaDataDecorrenzaGaranzia.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataDecorrenzaGaranzia.ValueType = Now.GetType
                        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataDecorrenzaGaranzia.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataDecorrenzaGaranzia.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataDecorrenzaGaranzia.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataDecorrenzaGaranzia.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataDecorrenzaGaranzia.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataDecorrenzaGaranzia)
                        Catch ex As Exception

                        End Try

                    ' DURATA_GARANZIA_MESI is a whole number shown with group separators and
                    ' right-aligned.
                    Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI
                        ColonnaDurataGaranziaMesi = New DataGridViewTextBoxColumn
                        ColonnaDurataGaranziaMesi.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' Short holds -32,768 to 32,767 months. With "#,##0", 36 shows as "36"
                        ' and 1200 as "1,200" under a culture whose group separator is a
                        ' comma. The separator comes from the cell style's culture, not from
                        ' this string.
                        ColonnaDurataGaranziaMesi.ValueType = New Short().GetType
                        ColonnaDurataGaranziaMesi.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' "#,##0" shows whole numbers with group separators and no decimals. A
                        ' value of 0 shows as "0", not as an empty cell.
                        ColonnaDurataGaranziaMesi.DefaultCellStyle.Format = "#,##0"
                        ColonnaDurataGaranziaMesi.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDurataGaranziaMesi.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDurataGaranziaMesi.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDurataGaranziaMesi.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDurataGaranziaMesi.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDurataGaranziaMesi.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDurataGaranziaMesi)
                        Catch ex As Exception

                        End Try

                    ' DATA_SCADENZA_GARANZIA has the same DateTime settings as DATA_BOLLA.
                    Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA
                        ColonnaDataScadenzaGaranzia = New DataGridViewTextBoxColumn
                        ColonnaDataScadenzaGaranzia.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataScadenzaGaranzia.ValueType = Now.GetType
                        ColonnaDataScadenzaGaranzia.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataScadenzaGaranzia.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataScadenzaGaranzia.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataScadenzaGaranzia.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataScadenzaGaranzia.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataScadenzaGaranzia.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataScadenzaGaranzia.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataScadenzaGaranzia.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaGaranzia)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_HARDWARE is a plain text box column, unlike
                    ' DESCRIZIONE_HARDWARE_ESTESA.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE
                        ColonnaDescrizioneHardware = New DataGridViewTextBoxColumn
                        ColonnaDescrizioneHardware.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneHardware.ValueType = CStr("").GetType
                        ColonnaDescrizioneHardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneHardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneHardware.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneHardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneHardware.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneHardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware)
                        Catch ex As Exception

                        End Try

                    ' DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO is a DateTime column in the shared
                    ' short date-time format.
                    Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                        ColonnaDataUltimoAggiornamentoAutomatico = New DataGridViewTextBoxColumn
                        ColonnaDataUltimoAggiornamentoAutomatico.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataUltimoAggiornamentoAutomatico.ValueType = Now.GetType
                        ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataUltimoAggiornamentoAutomatico.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataUltimoAggiornamentoAutomatico.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataUltimoAggiornamentoAutomatico.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataUltimoAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataUltimoAggiornamentoAutomatico.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataUltimoAggiornamentoAutomatico)
                        Catch ex As Exception

                        End Try

                    ' ATTIVA_AGGIORNAMENTO_AUTOMATICO is a Boolean shown as text and centred.
                    Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                        ColonnaAttivaAggiornamentoAutomatico = New DataGridViewTextBoxColumn
                        ColonnaAttivaAggiornamentoAutomatico.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' A Boolean held in a text box column is displayed as the text True or
                        ' False, centred, not as a check box. Turning it into a check box
                        ' means changing the column class, not this ValueType.
                        ColonnaAttivaAggiornamentoAutomatico.ValueType = New Boolean().GetType
                        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Format = ""
                        ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaAttivaAggiornamentoAutomatico.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaAttivaAggiornamentoAutomatico.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaAttivaAggiornamentoAutomatico.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaAttivaAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaAttivaAggiornamentoAutomatico.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaAttivaAggiornamentoAutomatico)
                        Catch ex As Exception

                        End Try


                    ' ATTIVA_ASSISTENZA is a Boolean shown as text. It is the only Boolean
                    ' column that the ConfigurazioneLanleRix rule hides.
                    Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA
                        ColonnaAttivaAssistenza = New DataGridViewTextBoxColumn
                        ColonnaAttivaAssistenza.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaAttivaAssistenza.ValueType = New Boolean().GetType
                        ColonnaAttivaAssistenza.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaAttivaAssistenza.DefaultCellStyle.Format = ""
                        ColonnaAttivaAssistenza.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaAttivaAssistenza.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaAttivaAssistenza.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ' Under configuration 1 this Boolean column is hidden whatever the
                        ' user saved.
                        If ConfigurazioneLanleRix <> 1 Then
                            ColonnaAttivaAssistenza.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ColonnaAttivaAssistenza.Visible = False
                        End If
                        ColonnaAttivaAssistenza.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaAttivaAssistenza.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaAttivaAssistenza)
                        Catch ex As Exception

                        End Try

                    ' NOME_NETBIOS is a String column, left-aligned.
                    Case IndiceColonnaTabellaHardware.NOME_NETBIOS
                        ColonnaNomeNetBIOS = New DataGridViewTextBoxColumn
                        ColonnaNomeNetBIOS.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNomeNetBIOS.ValueType = CStr("").GetType
                        ColonnaNomeNetBIOS.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeNetBIOS.DefaultCellStyle.Format = ""
                        ColonnaNomeNetBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeNetBIOS.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNomeNetBIOS.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        'nuova 25-06-2010
                        ColonnaNomeNetBIOS.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNomeNetBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeNetBIOS.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNomeNetBIOS)
                        Catch ex As Exception

                        End Try

                    ' DATA_ULTIMA_LOGIN is a DateTime column in the shared short date-time
                    ' format.
                    Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN
                        ColonnaDataUltimaLogin = New DataGridViewTextBoxColumn
                        ColonnaDataUltimaLogin.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataUltimaLogin.ValueType = Now.GetType
                        ColonnaDataUltimaLogin.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataUltimaLogin.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataUltimaLogin.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataUltimaLogin.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataUltimaLogin.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataUltimaLogin.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataUltimaLogin.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataUltimaLogin.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataUltimaLogin)
                        Catch ex As Exception

                        End Try

                    ' LOGIN_UTENTE is a String column. NOME_UTENTE is a separate column.
                    Case IndiceColonnaTabellaHardware.LOGIN_UTENTE
                        ColonnaLoginUtente = New DataGridViewTextBoxColumn
                        ColonnaLoginUtente.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaLoginUtente.ValueType = CStr("").GetType
                        ColonnaLoginUtente.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginUtente.DefaultCellStyle.Format = ""
                        ColonnaLoginUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginUtente.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaLoginUtente.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaLoginUtente.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaLoginUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginUtente.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaLoginUtente)
                        Catch ex As Exception

                        End Try


                    ' NOME_UTENTE is a String column, left-aligned.
                    Case IndiceColonnaTabellaHardware.NOME_UTENTE
                        ColonnaNomeUtente = New DataGridViewTextBoxColumn
                        ColonnaNomeUtente.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNomeUtente.ValueType = CStr("").GetType
                        ColonnaNomeUtente.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeUtente.DefaultCellStyle.Format = ""
                        ColonnaNomeUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeUtente.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNomeUtente.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        'nuova 25-06-2010
                        ColonnaNomeUtente.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNomeUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeUtente.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNomeUtente)
                        Catch ex As Exception

                        End Try

                    ' DOMINIO_WORKGROUP is a String column, left-aligned.
                    Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP
                        ColonnaDominioWorkgroup = New DataGridViewTextBoxColumn
                        ColonnaDominioWorkgroup.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDominioWorkgroup.ValueType = CStr("").GetType
                        ColonnaDominioWorkgroup.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDominioWorkgroup.DefaultCellStyle.Format = ""
                        ColonnaDominioWorkgroup.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDominioWorkgroup.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDominioWorkgroup.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDominioWorkgroup.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDominioWorkgroup.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDominioWorkgroup.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDominioWorkgroup)
                        Catch ex As Exception

                        End Try

                    ' NOME_SISTEMA_OPERATIVO is a String column. The version, service pack and
                    ' language of the operating system are separate columns.
                    Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO
                        ColonnaNomeSistemaOperativo = New DataGridViewTextBoxColumn
                        ColonnaNomeSistemaOperativo.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNomeSistemaOperativo.ValueType = CStr("").GetType
                        ColonnaNomeSistemaOperativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNomeSistemaOperativo.DefaultCellStyle.Format = ""
                        ColonnaNomeSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNomeSistemaOperativo.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNomeSistemaOperativo.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNomeSistemaOperativo.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNomeSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNomeSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNomeSistemaOperativo)
                        Catch ex As Exception

                        End Try

                    ' VERSIONE_SISTEMA_OPERATIVO is typed as String, so sorting on it compares
                    ' text and not version numbers.
                    Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO
                        ColonnaVersioneSistemaOperativo = New DataGridViewTextBoxColumn
                        ColonnaVersioneSistemaOperativo.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaVersioneSistemaOperativo.ValueType = CStr("").GetType
                        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Format = ""
                        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaVersioneSistemaOperativo.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaVersioneSistemaOperativo.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaVersioneSistemaOperativo.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaVersioneSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaVersioneSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaVersioneSistemaOperativo)
                        Catch ex As Exception

                        End Try


                    ' SERVICE_PACK_SISTEMA_OPERATIVO is a String column.
                    Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO
                        ColonnaServicePackSistemaOperativo = New DataGridViewTextBoxColumn
                        ColonnaServicePackSistemaOperativo.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaServicePackSistemaOperativo.ValueType = CStr("").GetType
                        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Format = ""
                        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaServicePackSistemaOperativo.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaServicePackSistemaOperativo.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaServicePackSistemaOperativo.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaServicePackSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaServicePackSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaServicePackSistemaOperativo)
                        Catch ex As Exception

                        End Try


                    ' LINGUA_SISTEMA_OPERATIVO is a String column.
                    Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO
                        ColonnaLinguaSistemaOperativo = New DataGridViewTextBoxColumn
                        ColonnaLinguaSistemaOperativo.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaLinguaSistemaOperativo.ValueType = CStr("").GetType
                        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Format = ""
                        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLinguaSistemaOperativo.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaLinguaSistemaOperativo.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaLinguaSistemaOperativo.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaLinguaSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLinguaSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaLinguaSistemaOperativo)
                        Catch ex As Exception

                        End Try


                    ' RAM is a Long column, right-aligned and grouped.
                    Case IndiceColonnaTabellaHardware.RAM
                        ColonnaRAM = New DataGridViewTextBoxColumn
                        ColonnaRAM.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' Long is a 64-bit integer, so values beyond the Integer range still
                        ' fit. "#,##0" shows 16384 as "16,384" with a comma separator and
                        ' never shows decimals.
                        ColonnaRAM.ValueType = New Long().GetType
                        ColonnaRAM.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaRAM.DefaultCellStyle.Format = "#,##0"
                        ColonnaRAM.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaRAM.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaRAM.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaRAM.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaRAM.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaRAM.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaRAM)
                        Catch ex As Exception

                        End Try


                    ' TIPO_CPU is a String column, left-aligned.
                    Case IndiceColonnaTabellaHardware.TIPO_CPU
                        ColonnaTipoCPU = New DataGridViewTextBoxColumn
                        ColonnaTipoCPU.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaTipoCPU.ValueType = CStr("").GetType
                        ColonnaTipoCPU.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaTipoCPU.DefaultCellStyle.Format = ""
                        ColonnaTipoCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaTipoCPU.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaTipoCPU.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaTipoCPU.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaTipoCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaTipoCPU.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaTipoCPU)
                        Catch ex As Exception

                        End Try


                    ' NUMERO_CPU is a Byte column, right-aligned and grouped.
                    Case IndiceColonnaTabellaHardware.NUMERO_CPU
                        ColonnaNumeroCPU = New DataGridViewTextBoxColumn
                        ColonnaNumeroCPU.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' Byte limits the value to the range 0 to 255. NUMERO_CORE and
                        ' NUMERO_VCPU use the same type and the same "#,##0" format.
                        ColonnaNumeroCPU.ValueType = New Byte().GetType
                        ColonnaNumeroCPU.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNumeroCPU.DefaultCellStyle.Format = "#,##0"
                        ColonnaNumeroCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroCPU.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNumeroCPU.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNumeroCPU.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNumeroCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroCPU.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU)
                        Catch ex As Exception

                        End Try

                    ' VELOCITA_CPU is a Short column, right-aligned and grouped.
                    Case IndiceColonnaTabellaHardware.VELOCITA_CPU
                        ColonnaVelocitàCPU = New DataGridViewTextBoxColumn
                        ColonnaVelocitàCPU.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ' Short caps the value at 32,767. Under "#,##0", 2400 shows as "2,400"
                        ' where the comma is the group separator.
                        ColonnaVelocitàCPU.ValueType = New Short().GetType
                        ColonnaVelocitàCPU.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaVelocitàCPU.DefaultCellStyle.Format = "#,##0"
                        ColonnaVelocitàCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaVelocitàCPU.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaVelocitàCPU.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaVelocitàCPU.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaVelocitàCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaVelocitàCPU.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU)
                        Catch ex As Exception

                        End Try

                    ' MATRICOLA is the stored value. MATRICOLA_RILEVATA is a separate column.
                    Case IndiceColonnaTabellaHardware.MATRICOLA
                        ColonnaMatricola = New DataGridViewTextBoxColumn
                        ColonnaMatricola.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaMatricola.ValueType = CStr("").GetType
                        ColonnaMatricola.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaMatricola.DefaultCellStyle.Format = ""
                        ColonnaMatricola.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaMatricola.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaMatricola.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaMatricola.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaMatricola.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMatricola.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaMatricola)
                        Catch ex As Exception

                        End Try

                    ' SERIAL_NUMBER is a String column. SERIAL_NUMBER_RILEVATO and
                    ' SERIAL_NUMBER_2 are separate columns.
                    Case IndiceColonnaTabellaHardware.SERIAL_NUMBER
                        ColonnaSerialNumber = New DataGridViewTextBoxColumn
                        ColonnaSerialNumber.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaSerialNumber.ValueType = CStr("").GetType
                        ColonnaSerialNumber.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaSerialNumber.DefaultCellStyle.Format = ""
                        ColonnaSerialNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaSerialNumber.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaSerialNumber.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaSerialNumber.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaSerialNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaSerialNumber.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaSerialNumber)
                        Catch ex As Exception

                        End Try

                    ' VERSIONE_BIOS is typed as String, so sorting on it is textual.
                    Case IndiceColonnaTabellaHardware.VERSIONE_BIOS
                        ColonnaVersioneBIOS = New DataGridViewTextBoxColumn
                        ColonnaVersioneBIOS.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaVersioneBIOS.ValueType = CStr("").GetType
                        ColonnaVersioneBIOS.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaVersioneBIOS.DefaultCellStyle.Format = ""
                        ColonnaVersioneBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaVersioneBIOS.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaVersioneBIOS.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaVersioneBIOS.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaVersioneBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaVersioneBIOS.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaVersioneBIOS)
                        Catch ex As Exception

                        End Try

                    ' DATA_BIOS is a DateTime column in the shared short date-time format.
                    Case IndiceColonnaTabellaHardware.DATA_BIOS
                        ColonnaDataBIOS = New DataGridViewTextBoxColumn
                        ColonnaDataBIOS.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataBIOS.ValueType = Now.GetType
                        ColonnaDataBIOS.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataBIOS.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataBIOS.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataBIOS.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataBIOS.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataBIOS.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataBIOS)
                        Catch ex As Exception

                        End Try

                    ' PASSWORD_BIOS gets the same text settings as the other String columns.
                    ' Whether it shows depends only on SwMostraColonna.
                    Case IndiceColonnaTabellaHardware.PASSWORD_BIOS
                        ColonnaPasswordBIOS = New DataGridViewTextBoxColumn
                        ColonnaPasswordBIOS.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaPasswordBIOS.ValueType = CStr("").GetType
                        ColonnaPasswordBIOS.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPasswordBIOS.DefaultCellStyle.Format = ""
                        ColonnaPasswordBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPasswordBIOS.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaPasswordBIOS.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaPasswordBIOS.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaPasswordBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPasswordBIOS.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaPasswordBIOS)
                        Catch ex As Exception

                        End Try

                    ' LOGIN_OPERATORE_MODIFICA pairs with DATA_MODIFICA.
                    Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA
                        ColonnaLoginOperatoreModifica = New DataGridViewTextBoxColumn
                        ColonnaLoginOperatoreModifica.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaLoginOperatoreModifica.ValueType = CStr("").GetType
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreModifica.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaLoginOperatoreModifica.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaLoginOperatoreModifica.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaLoginOperatoreModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreModifica.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica)
                        Catch ex As Exception

                        End Try

                    ' DATA_MODIFICA is a DateTime column in the shared short date-time format.
                    Case IndiceColonnaTabellaHardware.DATA_MODIFICA
                        ColonnaDataModifica = New DataGridViewTextBoxColumn
                        ColonnaDataModifica.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataModifica.ValueType = Now.GetType
                        ColonnaDataModifica.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataModifica.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataModifica.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataModifica.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataModifica.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataModifica)
                        Catch ex As Exception

                        End Try

                    ' NOTE is a String column with no format, left-aligned.
                    Case IndiceColonnaTabellaHardware.NOTE
                        ColonnaNote = New DataGridViewTextBoxColumn
                        ColonnaNote.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNote.ValueType = CStr("").GetType
                        ColonnaNote.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNote.DefaultCellStyle.Format = ""
                        ColonnaNote.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNote.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNote.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNote.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNote.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNote.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNote)
                        Catch ex As Exception

                        End Try

                    ' MATRICOLA_RILEVATA is kept next to MATRICOLA, and both are String
                    ' columns.
                    Case IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA
                        ColonnaMatricolaRilevata = New DataGridViewTextBoxColumn
                        ColonnaMatricolaRilevata.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaMatricolaRilevata.ValueType = CStr("").GetType
                        ColonnaMatricolaRilevata.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaMatricolaRilevata.DefaultCellStyle.Format = ""
                        ColonnaMatricolaRilevata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaMatricolaRilevata.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaMatricolaRilevata.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaMatricolaRilevata.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaMatricolaRilevata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMatricolaRilevata.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaMatricolaRilevata)
                        Catch ex As Exception

                        End Try

                    ' SERIAL_NUMBER_RILEVATO is a String column alongside SERIAL_NUMBER.
                    Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO
                        ColonnaSerialNumberRilevato = New DataGridViewTextBoxColumn
                        ColonnaSerialNumberRilevato.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaSerialNumberRilevato.ValueType = CStr("").GetType
                        ColonnaSerialNumberRilevato.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaSerialNumberRilevato.DefaultCellStyle.Format = ""
                        ColonnaSerialNumberRilevato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaSerialNumberRilevato.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaSerialNumberRilevato.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaSerialNumberRilevato.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaSerialNumberRilevato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaSerialNumberRilevato.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaSerialNumberRilevato)
                        Catch ex As Exception

                        End Try

                    ' UUID is typed as String, so it is shown and sorted as text.
                    Case IndiceColonnaTabellaHardware.UUID
                        ColonnaUUID = New DataGridViewTextBoxColumn
                        ColonnaUUID.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaUUID.ValueType = CStr("").GetType
                        ColonnaUUID.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaUUID.DefaultCellStyle.Format = ""
                        ColonnaUUID.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaUUID.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaUUID.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaUUID.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaUUID.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaUUID.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaUUID)
                        Catch ex As Exception

                        End Try

                    ' UUID_RILEVATO is a String column alongside UUID.
                    Case IndiceColonnaTabellaHardware.UUID_RILEVATO
                        ColonnaUUIDRilevato = New DataGridViewTextBoxColumn
                        ColonnaUUIDRilevato.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaUUIDRilevato.ValueType = CStr("").GetType
                        ColonnaUUIDRilevato.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaUUIDRilevato.DefaultCellStyle.Format = ""
                        ColonnaUUIDRilevato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaUUIDRilevato.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaUUIDRilevato.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaUUIDRilevato.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaUUIDRilevato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaUUIDRilevato.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaUUIDRilevato)
                        Catch ex As Exception

                        End Try


                        'nuova 13 07 2015
                    Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE
                        ' LOGIN_OPERATORE_CREAZIONE pairs with DATA_CREAZIONE below.
                        ColonnaLoginOperatoreCreazione = New DataGridViewTextBoxColumn
                        ColonnaLoginOperatoreCreazione.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaLoginOperatoreCreazione.ValueType = CStr("").GetType
                        ColonnaLoginOperatoreCreazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreCreazione.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreCreazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreCreazione.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaLoginOperatoreCreazione.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaLoginOperatoreCreazione.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaLoginOperatoreCreazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreCreazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreCreazione)
                        Catch ex As Exception

                        End Try
                    ' DATA_CREAZIONE is a DateTime column in the shared short date-time
                    ' format.
                    Case IndiceColonnaTabellaHardware.DATA_CREAZIONE
                        ColonnaDataCreazione = New DataGridViewTextBoxColumn
                        ColonnaDataCreazione.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDataCreazione.ValueType = Now.GetType
                        ColonnaDataCreazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDataCreazione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
                        ColonnaDataCreazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaDataCreazione.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDataCreazione.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDataCreazione.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDataCreazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataCreazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDataCreazione)
                        Catch ex As Exception

                        End Try

                    ' PART_NUMBER is a String column, left-aligned.
                    Case IndiceColonnaTabellaHardware.PART_NUMBER
                        ColonnaPartNumber = New DataGridViewTextBoxColumn
                        ColonnaPartNumber.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaPartNumber.ValueType = CStr("").GetType
                        ColonnaPartNumber.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPartNumber.DefaultCellStyle.Format = ""
                        ColonnaPartNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPartNumber.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaPartNumber.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaPartNumber.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaPartNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPartNumber.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaPartNumber)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_PRODUTTORE_RILEVATA is a plain text box column, unlike
                    ' DESCRIZIONE_PRODUTTORE_HARDWARE.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA
                        ColonnaDescrizioneProduttoreRilevata = New DataGridViewTextBoxColumn
                        ColonnaDescrizioneProduttoreRilevata.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneProduttoreRilevata.ValueType = CStr("").GetType
                        ColonnaDescrizioneProduttoreRilevata.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneProduttoreRilevata.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneProduttoreRilevata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneProduttoreRilevata.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneProduttoreRilevata.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneProduttoreRilevata.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneProduttoreRilevata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneProduttoreRilevata.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreRilevata)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_MODELLO_RILEVATA is a plain text box column, unlike
                    ' DESCRIZIONE_MODELLO_HARDWARE.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA
                        ColonnaDescrizioneModelloRilevata = New DataGridViewTextBoxColumn
                        ColonnaDescrizioneModelloRilevata.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneModelloRilevata.ValueType = CStr("").GetType
                        ColonnaDescrizioneModelloRilevata.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneModelloRilevata.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneModelloRilevata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneModelloRilevata.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneModelloRilevata.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneModelloRilevata.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneModelloRilevata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneModelloRilevata.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloRilevata)
                        Catch ex As Exception

                        End Try


                    ' IMEI is typed as String, so leading zeros are kept and sorting is
                    ' textual. IMEI_2 is a separate column.
                    Case IndiceColonnaTabellaHardware.IMEI
                        ColonnaIMEI = New DataGridViewTextBoxColumn
                        ColonnaIMEI.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaIMEI.ValueType = CStr("").GetType
                        ColonnaIMEI.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaIMEI.DefaultCellStyle.Format = ""
                        ColonnaIMEI.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaIMEI.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaIMEI.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaIMEI.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaIMEI.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIMEI.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaIMEI)
                        Catch ex As Exception

                        End Try

                    ' PUK is a String column with the standard text settings.
                    Case IndiceColonnaTabellaHardware.PUK
                        ColonnaPUK = New DataGridViewTextBoxColumn
                        ColonnaPUK.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaPUK.ValueType = CStr("").GetType
                        ColonnaPUK.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPUK.DefaultCellStyle.Format = ""
                        ColonnaPUK.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPUK.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaPUK.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaPUK.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaPUK.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPUK.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaPUK)
                        Catch ex As Exception

                        End Try

                    ' MSISDN is typed as String, so leading zeros are kept and sorting is
                    ' textual.
                    Case IndiceColonnaTabellaHardware.MSISDN
                        ColonnaMSISDN = New DataGridViewTextBoxColumn
                        ColonnaMSISDN.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaMSISDN.ValueType = CStr("").GetType
                        ColonnaMSISDN.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaMSISDN.DefaultCellStyle.Format = ""
                        ColonnaMSISDN.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaMSISDN.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaMSISDN.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaMSISDN.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaMSISDN.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaMSISDN.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaMSISDN)
                        Catch ex As Exception

                        End Try

                    ' The DESCRIZIONE_FLAGn_HARDWARE cases use the image-and-text column,
                    ' while their NOTE_FLAGn_HARDWARE partners are plain text.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE
                        ColonnaDescrizioneFlag1Hardware = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneFlag1Hardware.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneFlag1Hardware.ValueType = CStr("").GetType
                        ColonnaDescrizioneFlag1Hardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag1Hardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag1Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag1Hardware.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneFlag1Hardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneFlag1Hardware.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneFlag1Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag1Hardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1Hardware)
                        Catch ex As Exception

                        End Try

                    ' NOTE_FLAG1_HARDWARE is the plain text partner of
                    ' DESCRIZIONE_FLAG1_HARDWARE.
                    Case IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE
                        ColonnaNoteFlag1Hardware = New DataGridViewTextBoxColumn
                        ColonnaNoteFlag1Hardware.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNoteFlag1Hardware.ValueType = CStr("").GetType
                        ColonnaNoteFlag1Hardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag1Hardware.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag1Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag1Hardware.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNoteFlag1Hardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNoteFlag1Hardware.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNoteFlag1Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag1Hardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1Hardware)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_FLAG2_HARDWARE is an image-and-text column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE
                        ColonnaDescrizioneFlag2Hardware = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneFlag2Hardware.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneFlag2Hardware.ValueType = CStr("").GetType
                        ColonnaDescrizioneFlag2Hardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag2Hardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag2Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag2Hardware.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneFlag2Hardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneFlag2Hardware.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneFlag2Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag2Hardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2Hardware)
                        Catch ex As Exception

                        End Try

                    ' NOTE_FLAG2_HARDWARE is the plain text partner of
                    ' DESCRIZIONE_FLAG2_HARDWARE.
                    Case IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE
                        ColonnaNoteFlag2Hardware = New DataGridViewTextBoxColumn
                        ColonnaNoteFlag2Hardware.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNoteFlag2Hardware.ValueType = CStr("").GetType
                        ColonnaNoteFlag2Hardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag2Hardware.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag2Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag2Hardware.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNoteFlag2Hardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNoteFlag2Hardware.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNoteFlag2Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag2Hardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2Hardware)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_FLAG3_HARDWARE is an image-and-text column.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE
                        ColonnaDescrizioneFlag3Hardware = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneFlag3Hardware.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneFlag3Hardware.ValueType = CStr("").GetType
                        ColonnaDescrizioneFlag3Hardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFlag3Hardware.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFlag3Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFlag3Hardware.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneFlag3Hardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizioneFlag3Hardware.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizioneFlag3Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFlag3Hardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3Hardware)
                        Catch ex As Exception

                        End Try

                    ' NOTE_FLAG3_HARDWARE is the plain text partner of
                    ' DESCRIZIONE_FLAG3_HARDWARE.
                    Case IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE
                        ColonnaNoteFlag3Hardware = New DataGridViewTextBoxColumn
                        ColonnaNoteFlag3Hardware.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNoteFlag3Hardware.ValueType = CStr("").GetType
                        ColonnaNoteFlag3Hardware.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNoteFlag3Hardware.DefaultCellStyle.Format = ""
                        ColonnaNoteFlag3Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaNoteFlag3Hardware.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNoteFlag3Hardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNoteFlag3Hardware.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNoteFlag3Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNoteFlag3Hardware.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3Hardware)
                        Catch ex As Exception

                        End Try

                    ' EREDITA_PROPRIETARIO_DA_POSTAZIONE is a Boolean shown as centred text.
                    Case IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE
                        ColonnaEreditaProprietarioDaPostazione = New DataGridViewTextBoxColumn
                        ColonnaEreditaProprietarioDaPostazione.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaEreditaProprietarioDaPostazione.ValueType = New Boolean().GetType
                        ColonnaEreditaProprietarioDaPostazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaEreditaProprietarioDaPostazione.DefaultCellStyle.Format = ""
                        ColonnaEreditaProprietarioDaPostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaEreditaProprietarioDaPostazione.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaEreditaProprietarioDaPostazione.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaEreditaProprietarioDaPostazione.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaEreditaProprietarioDaPostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaEreditaProprietarioDaPostazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaEreditaProprietarioDaPostazione)
                        Catch ex As Exception

                        End Try

                    ' EREDITA_CENTRI_COSTO_DA_PROPRIETARIO is a Boolean shown as centred text.
                    Case IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO
                        ColonnaEreditaCentriCostoDaProprietario = New DataGridViewTextBoxColumn
                        ColonnaEreditaCentriCostoDaProprietario.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaEreditaCentriCostoDaProprietario.ValueType = New Boolean().GetType
                        ColonnaEreditaCentriCostoDaProprietario.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaEreditaCentriCostoDaProprietario.DefaultCellStyle.Format = ""
                        ColonnaEreditaCentriCostoDaProprietario.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        ColonnaEreditaCentriCostoDaProprietario.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaEreditaCentriCostoDaProprietario.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaEreditaCentriCostoDaProprietario.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaEreditaCentriCostoDaProprietario.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaEreditaCentriCostoDaProprietario.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaEreditaCentriCostoDaProprietario)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_POSTAZIONE_PROPRIETARIO is an image-and-text column,
                    ' separate from DESCRIZIONE_POSTAZIONE.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO
                        ColonnaDescrizionePostazioneProprietario = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizionePostazioneProprietario.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizionePostazioneProprietario.ValueType = CStr("").GetType
                        ColonnaDescrizionePostazioneProprietario.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePostazioneProprietario.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePostazioneProprietario.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePostazioneProprietario.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizionePostazioneProprietario.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaDescrizionePostazioneProprietario.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaDescrizionePostazioneProprietario.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePostazioneProprietario.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneProprietario)
                        Catch ex As Exception

                        End Try

                    ' NUMERO_CORE is a Byte column, so its values run from 0 to 255.
                    Case IndiceColonnaTabellaHardware.NUMERO_CORE
                        ColonnaNumeroCore = New DataGridViewTextBoxColumn
                        ColonnaNumeroCore.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNumeroCore.ValueType = New Byte().GetType
                        ColonnaNumeroCore.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNumeroCore.DefaultCellStyle.Format = "#,##0"
                        ColonnaNumeroCore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroCore.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNumeroCore.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNumeroCore.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNumeroCore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroCore.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNumeroCore)
                        Catch ex As Exception

                        End Try


                    ' NUMERO_VCPU is a Byte column, so its values run from 0 to 255.
                    Case IndiceColonnaTabellaHardware.NUMERO_VCPU
                        ColonnaNumeroVCPU = New DataGridViewTextBoxColumn
                        ColonnaNumeroVCPU.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaNumeroVCPU.ValueType = New Byte().GetType
                        ColonnaNumeroVCPU.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaNumeroVCPU.DefaultCellStyle.Format = "#,##0"
                        ColonnaNumeroVCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ColonnaNumeroVCPU.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaNumeroVCPU.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaNumeroVCPU.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaNumeroVCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaNumeroVCPU.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaNumeroVCPU)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_FORNITORE_SUPPORTO follows the ConfigurazioneLanleRix rule,
                    ' unlike DESCRIZIONE_FORNITORE_ACQUISTO.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO
                        ColonnaDescrizioneFornitoreSupporto = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneFornitoreSupporto.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneFornitoreSupporto.ValueType = CStr("").GetType
                        ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneFornitoreSupporto.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneFornitoreSupporto.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        'nuova 25-06-2010
                        If ConfigurazioneLanleRix <> 1 Then
                            ' This branch runs for every configuration value except 1.
                            ColonnaDescrizioneFornitoreSupporto.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ColonnaDescrizioneFornitoreSupporto.Visible = False
                        End If
                        ColonnaDescrizioneFornitoreSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneFornitoreSupporto.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreSupporto)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO is an image-and-text column,
                    ' hidden under configuration 1.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO
                        ColonnaDescrizioneTipoGruppoSupporto1 = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneTipoGruppoSupporto1.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneTipoGruppoSupporto1.ValueType = CStr("").GetType
                        ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoGruppoSupporto1.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneTipoGruppoSupporto1.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        'nuova 25-06-2010
                        If ConfigurazioneLanleRix <> 1 Then
                            ' This branch runs for every configuration value except 1.
                            ColonnaDescrizioneTipoGruppoSupporto1.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ColonnaDescrizioneTipoGruppoSupporto1.Visible = False
                        End If
                        ColonnaDescrizioneTipoGruppoSupporto1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoGruppoSupporto1.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto1)
                        Catch ex As Exception

                        End Try

                    ' DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO follows the same rule as the
                    ' first level.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO
                        ColonnaDescrizioneTipoGruppoSupporto2 = New ImageControls.DataGridViewImageAndTextColumn
                        ColonnaDescrizioneTipoGruppoSupporto2.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaDescrizioneTipoGruppoSupporto2.ValueType = CStr("").GetType
                        ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneTipoGruppoSupporto2.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaDescrizioneTipoGruppoSupporto2.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        'nuova 25-06-2010
                        If ConfigurazioneLanleRix <> 1 Then
                            ' This branch runs for every configuration value except 1.
                            ColonnaDescrizioneTipoGruppoSupporto2.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        Else
                            ColonnaDescrizioneTipoGruppoSupporto2.Visible = False
                        End If
                        ColonnaDescrizioneTipoGruppoSupporto2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneTipoGruppoSupporto2.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto2)
                        Catch ex As Exception

                        End Try

                    ' SERIAL_NUMBER_2 is a String column, separate from SERIAL_NUMBER.
                    Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_2
                        ColonnaSerialNumber2 = New DataGridViewTextBoxColumn
                        ColonnaSerialNumber2.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaSerialNumber2.ValueType = CStr("").GetType
                        ColonnaSerialNumber2.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaSerialNumber2.DefaultCellStyle.Format = ""
                        ColonnaSerialNumber2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaSerialNumber2.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaSerialNumber2.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaSerialNumber2.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaSerialNumber2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaSerialNumber2.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaSerialNumber2)
                        Catch ex As Exception

                        End Try

                    ' IMEI_2 is a String column, so leading zeros are kept.
                    Case IndiceColonnaTabellaHardware.IMEI_2  'nuova 09-09-2014
                        ColonnaIMEI2 = New DataGridViewTextBoxColumn
                        ColonnaIMEI2.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaIMEI2.ValueType = CStr("").GetType
                        ColonnaIMEI2.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaIMEI2.DefaultCellStyle.Format = ""
                        ColonnaIMEI2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaIMEI2.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaIMEI2.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaIMEI2.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaIMEI2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaIMEI2.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaIMEI2)
                        Catch ex As Exception

                        End Try

                    ' PIN is a String column with the standard text settings. It is the last
                    ' case, and an index not listed above adds no column.
                    Case IndiceColonnaTabellaHardware.PIN
                        ColonnaPIN = New DataGridViewTextBoxColumn
                        ColonnaPIN.Tag = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IndiceColonna
                        ColonnaPIN.ValueType = CStr("").GetType
                        ColonnaPIN.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaPIN.DefaultCellStyle.Format = ""
                        ColonnaPIN.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaPIN.HeaderText = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).IntestazioneColonna
                        ColonnaPIN.Name = UCase(TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).NomeColonna)
                        ColonnaPIN.Visible = TabellaHardware.ColonnaPerOrdine(IndiceColonnaOrdinale).SwMostraColonna
                        ColonnaPIN.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaPIN.SortMode = DataGridViewColumnSortMode.Automatic
                        Try
                            Me.GrigliaDatiVB.Columns.Add(ColonnaPIN)
                        Catch ex As Exception

                        End Try

                End Select
            End If
        Next IndiceColonnaOrdinale
    End Sub

#End Region

#End Region

End Class
