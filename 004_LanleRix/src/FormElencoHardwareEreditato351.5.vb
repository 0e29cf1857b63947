Partial Public Class FormElencoHardwareEreditato351
    Inherits FormElencoHardwareEreditatoGenerico


#Region "Metodi"

  'Questo metodo esiste per permettere l'aggiunta , in ogni form che eredita questa , delle proprie colonne
  Public Overrides Sub AggiungiTestataTabellaHardware()

    ' Rebuilds every grid column from the column table. Clearing first means a repeated call
    ' replaces the columns instead of appending a second set. A Colonna field whose entry is
    ' absent from the table is not reassigned and still refers to the column removed here.
    GrigliaDatiVB.Columns.Clear()

    ' Columns are added in loop order, so the grid's left-to-right order is the order of
    ' ColonnaPerOrdine from PRIMA_COLONNA to ULTIMA_COLONNA. For example, if the entry at
    ' PRIMA_COLONNA carries SERIAL_NUMBER, the serial number becomes the first grid column.
    For Indice As IndiceColonnaTabellaHardware = TabellaHardware.PRIMA_COLONNA To TabellaHardware.ULTIMA_COLONNA Step 1

      ' Positions with no entry are skipped, so gaps in the table leave no empty column and do not
      ' shift the others.
      If TabellaHardware.ColonnaPerOrdine(Indice) IsNot Nothing Then

        ' The Case is chosen by the entry's own IndiceColonna, not by the loop variable Indice. An
        ' IndiceColonna with no matching Case adds nothing, because there is no Case Else. If two
        ' entries carry the same IndiceColonna, the same Case runs twice and its field ends up
        ' referring to the later column.
        Select Case TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna

          'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE

            ' Location, cost centre, contract, support and flag description columns use
            ' LanleRix.ImageControls.DataGridViewImageAndTextColumn. Plain value columns further down
            ' use DataGridViewTextBoxColumn. The field gets a new column object on every rebuild.
            ColonnaDescrizioneOrganizzazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ' Tag carries the IndiceColonna, so other code can recognise the column by identity
            ' even though Name and HeaderText come from configurable data. Every Case sets it the
            ' same way.
            ColonnaDescrizioneOrganizzazione.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ' "".GetType is String. The other Cases use Date.Now.GetType, Short.MinValue.GetType,
            ' Long.MaxValue.GetType, Byte.MinValue.GetType and True.GetType only to obtain
            ' DateTime, Int16, Int64, Byte and Boolean. The values themselves are never used.
            ColonnaDescrizioneOrganizzazione.ValueType = "".GetType
            ' Only the organisation column ORs in Bold. The new Font copies the grid font's family
            ' and size and keeps its existing style bits, so an italic grid font gives bold italic
            ' here.
            ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            ' An empty Format shows the value's plain text without any pattern.
            ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
            ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' Header text comes straight from the column table, with no translation or default
            ' applied here.
            ColonnaDescrizioneOrganizzazione.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ' Names are upper-cased, so a table name of Matricola becomes MATRICOLA. Code that
            ' matches these names with a case-sensitive comparison must use the upper-case form.
            ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ' Visibility comes from the column table. A hidden column is still added, so it can be
            ' shown later without a rebuild.
            ColonnaDescrizioneOrganizzazione.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ' NotSet lets the column follow the grid's AutoSizeColumnsMode instead of sizing on
            ' its own.
            ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
            ' Any exception from Add is caught and discarded, so one failing column does not stop
            ' the loop. That column is then missing from the grid while its field still refers to
            ' it. Every Case below repeats this pattern.
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)
            Catch ex As Exception

            End Try


            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA

            ColonnaDescrizioneArea = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneArea.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneArea.ValueType = "".GetType
            ' FontStyle.Regular is 0, so Style Or Regular leaves the grid's style unchanged: a
            ' bold grid font stays bold here too. Every column except the organisation one uses
            ' this form.
            ColonnaDescrizioneArea.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneArea.DefaultCellStyle.Format = ""
            ColonnaDescrizioneArea.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneArea.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneArea.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneArea.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneArea.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneArea.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_SITO

            ColonnaDescrizioneSito = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneSito.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneSito.ValueType = "".GetType
            ColonnaDescrizioneSito.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneSito.DefaultCellStyle.Format = ""
            ColonnaDescrizioneSito.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneSito.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneSito.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneSito.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneSito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneSito.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING

            ColonnaDescrizioneBuilding = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneBuilding.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneBuilding.ValueType = "".GetType
            ColonnaDescrizioneBuilding.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneBuilding.DefaultCellStyle.Format = ""
            ColonnaDescrizioneBuilding.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneBuilding.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneBuilding.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneBuilding.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneBuilding.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneBuilding.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO

            ColonnaDescrizionePiano = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizionePiano.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizionePiano.ValueType = "".GetType
            ColonnaDescrizionePiano.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePiano.DefaultCellStyle.Format = ""
            ColonnaDescrizionePiano.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePiano.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizionePiano.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizionePiano.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizionePiano.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePiano.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM

            ColonnaDescrizioneRoom = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneRoom.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneRoom.ValueType = "".GetType
            ColonnaDescrizioneRoom.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneRoom.DefaultCellStyle.Format = ""
            ColonnaDescrizioneRoom.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneRoom.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneRoom.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneRoom.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneRoom.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneRoom.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE

            ColonnaDescrizionePostazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizionePostazione.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizionePostazione.ValueType = "".GetType
            ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
            ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePostazione.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizionePostazione.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizionePostazione.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione)
            Catch ex As Exception

            End Try

          ' The extended hardware description uses the image-and-text type, while
          ' DESCRIZIONE_HARDWARE further down uses a plain text box.
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA

            ColonnaDescrizioneHardwareEstesa = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneHardwareEstesa.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneHardwareEstesa.ValueType = "".GetType
            ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Format = ""
            ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneHardwareEstesa.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneHardwareEstesa.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneHardwareEstesa.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneHardwareEstesa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneHardwareEstesa.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardwareEstesa)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE

            ColonnaDescrizioneTipoHardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneTipoHardware.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneTipoHardware.ValueType = "".GetType
            ColonnaDescrizioneTipoHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneTipoHardware.DefaultCellStyle.Format = ""
            ColonnaDescrizioneTipoHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneTipoHardware.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneTipoHardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneTipoHardware.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneTipoHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneTipoHardware.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoHardware)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE

            ColonnaDescrizioneProduttoreHardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneProduttoreHardware.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneProduttoreHardware.ValueType = "".GetType
            ColonnaDescrizioneProduttoreHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneProduttoreHardware.DefaultCellStyle.Format = ""
            ColonnaDescrizioneProduttoreHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneProduttoreHardware.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneProduttoreHardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneProduttoreHardware.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneProduttoreHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneProduttoreHardware.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreHardware)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE

            ColonnaDescrizioneModelloHardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneModelloHardware.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneModelloHardware.ValueType = "".GetType
            ColonnaDescrizioneModelloHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneModelloHardware.DefaultCellStyle.Format = ""
            ColonnaDescrizioneModelloHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneModelloHardware.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneModelloHardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneModelloHardware.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneModelloHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneModelloHardware.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloHardware)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO

            ColonnaDescrizioneCentroCosto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneCentroCosto.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneCentroCosto.ValueType = "".GetType
            ColonnaDescrizioneCentroCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneCentroCosto.DefaultCellStyle.Format = ""
            ColonnaDescrizioneCentroCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneCentroCosto.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneCentroCosto.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneCentroCosto.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneCentroCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneCentroCosto.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO

            ColonnaDescrizioneCentroSubCosto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneCentroSubCosto.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneCentroSubCosto.ValueType = "".GetType
            ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Format = ""
            ColonnaDescrizioneCentroSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneCentroSubCosto.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneCentroSubCosto.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneCentroSubCosto.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneCentroSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneCentroSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO

            ColonnaDescrizioneCentroSubSubCosto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneCentroSubSubCosto.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneCentroSubSubCosto.ValueType = "".GetType
            ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Format = ""
            ColonnaDescrizioneCentroSubSubCosto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneCentroSubSubCosto.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneCentroSubSubCosto.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneCentroSubSubCosto.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneCentroSubSubCosto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneCentroSubSubCosto.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO

            ColonnaDescrizioneContratto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneContratto.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneContratto.ValueType = "".GetType
            ColonnaDescrizioneContratto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneContratto.DefaultCellStyle.Format = ""
            ColonnaDescrizioneContratto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneContratto.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneContratto.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ' With the IxnolinCorretto configuration the contract column is always hidden,
            ' whatever SwMostraColonna says. In every other configuration the column table
            ' decides. The column is still created and added, so code that finds it by Tag or Name
            ' still finds it; it is only invisible.
            If ConfigurazioneLanleRix <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ColonnaDescrizioneContratto.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ColonnaDescrizioneContratto.Visible = False
            End If
            ColonnaDescrizioneContratto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneContratto.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA

            ColonnaDescrizionePriorità = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizionePriorità.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizionePriorità.ValueType = "".GetType
            ColonnaDescrizionePriorità.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePriorità.DefaultCellStyle.Format = ""
            ColonnaDescrizionePriorità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePriorità.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizionePriorità.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ' Same rule as the contract column: IxnolinCorretto always hides the priority column,
            ' but it is still added to the grid.
            If ConfigurazioneLanleRix <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ColonnaDescrizionePriorità.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ColonnaDescrizionePriorità.Visible = False
            End If
            ColonnaDescrizionePriorità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePriorità.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA

            ColonnaDescrizioneCopertura = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneCopertura.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneCopertura.ValueType = "".GetType
            ColonnaDescrizioneCopertura.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneCopertura.DefaultCellStyle.Format = ""
            ColonnaDescrizioneCopertura.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneCopertura.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneCopertura.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ' IxnolinCorretto always hides the coverage column. Other configurations follow
            ' SwMostraColonna.
            If ConfigurazioneLanleRix <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ColonnaDescrizioneCopertura.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ColonnaDescrizioneCopertura.Visible = False
            End If
            ColonnaDescrizioneCopertura.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneCopertura.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO

            ColonnaDescrizioneFornitoreAcquisto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneFornitoreAcquisto.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneFornitoreAcquisto.ValueType = "".GetType
            ColonnaDescrizioneFornitoreAcquisto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneFornitoreAcquisto.DefaultCellStyle.Format = ""
            ColonnaDescrizioneFornitoreAcquisto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneFornitoreAcquisto.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneFornitoreAcquisto.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneFornitoreAcquisto.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneFornitoreAcquisto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneFornitoreAcquisto.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreAcquisto)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware titolari
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO

            ColonnaDescrizioneGruppoSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneGruppoSupporto.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneGruppoSupporto.ValueType = "".GetType
            ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Format = ""
            ColonnaDescrizioneGruppoSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneGruppoSupporto.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneGruppoSupporto.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ' IxnolinCorretto always hides the support group column. It is added anyway, only
            ' with Visible False.
            If ConfigurazioneLanleRix <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ColonnaDescrizioneGruppoSupporto.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ColonnaDescrizioneGruppoSupporto.Visible = False
            End If
            ColonnaDescrizioneGruppoSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneGruppoSupporto.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)
            Catch ex As Exception

            End Try

          ' This number is held as text, so a value such as 0012 keeps its leading zeros.
          Case IndiceColonnaTabellaHardware.NUMERO_BOLLA

            ColonnaNumeroBolla = New DataGridViewTextBoxColumn
            ColonnaNumeroBolla.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNumeroBolla.ValueType = "".GetType
            ColonnaNumeroBolla.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNumeroBolla.DefaultCellStyle.Format = ""
            ColonnaNumeroBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNumeroBolla.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNumeroBolla.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNumeroBolla.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNumeroBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNumeroBolla.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNumeroBolla)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DATA_BOLLA

            ColonnaDataBolla = New DataGridViewTextBoxColumn
            ColonnaDataBolla.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ' Date columns take their display format from ChiaviRegistro.FormatoDataOraBreve. The
            ' value is read when the column is built, so a later change to it shows only after the
            ' columns are rebuilt. Dates and numbers are right-aligned; text is left-aligned.
            ColonnaDataBolla.ValueType = Date.Now.GetType
            ColonnaDataBolla.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataBolla.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
            ColonnaDataBolla.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataBolla.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataBolla.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataBolla.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataBolla.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataBolla.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataBolla)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA

            ColonnaDataDecorrenzaGaranzia = New DataGridViewTextBoxColumn
            ColonnaDataDecorrenzaGaranzia.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataDecorrenzaGaranzia.ValueType = Date.Now.GetType
            ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
            ColonnaDataDecorrenzaGaranzia.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataDecorrenzaGaranzia.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataDecorrenzaGaranzia.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataDecorrenzaGaranzia.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataDecorrenzaGaranzia.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataDecorrenzaGaranzia.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataDecorrenzaGaranzia)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI

            ColonnaDurataGaranziaMesi = New DataGridViewTextBoxColumn
            ColonnaDurataGaranziaMesi.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ' Int16 holds -32,768 to 32,767. The format "#,##0" groups thousands with the current
            ' culture's separator and shows no decimals: 24 shows as 24, and 1200 shows as 1,200
            ' with an English culture or 1.200 with an Italian one.
            ColonnaDurataGaranziaMesi.ValueType = Short.MinValue.GetType
            ColonnaDurataGaranziaMesi.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDurataGaranziaMesi.DefaultCellStyle.Format = "#,##0"
            ColonnaDurataGaranziaMesi.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDurataGaranziaMesi.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDurataGaranziaMesi.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDurataGaranziaMesi.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDurataGaranziaMesi.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDurataGaranziaMesi.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDurataGaranziaMesi)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA

            ColonnaDataScadenzaGaranzia = New DataGridViewTextBoxColumn
            ColonnaDataScadenzaGaranzia.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataScadenzaGaranzia.ValueType = Date.Now.GetType
            ColonnaDataScadenzaGaranzia.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataScadenzaGaranzia.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
            ColonnaDataScadenzaGaranzia.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataScadenzaGaranzia.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataScadenzaGaranzia.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataScadenzaGaranzia.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataScadenzaGaranzia.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataScadenzaGaranzia.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaGaranzia)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE

            ColonnaDescrizioneHardware = New DataGridViewTextBoxColumn
            ColonnaDescrizioneHardware.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneHardware.ValueType = "".GetType
            ColonnaDescrizioneHardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneHardware.DefaultCellStyle.Format = ""
            ColonnaDescrizioneHardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneHardware.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneHardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneHardware.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneHardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneHardware.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO

            ColonnaDataUltimoAggiornamentoAutomatico = New DataGridViewTextBoxColumn
            ColonnaDataUltimoAggiornamentoAutomatico.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataUltimoAggiornamentoAutomatico.ValueType = Date.Now.GetType
            ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
            ColonnaDataUltimoAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataUltimoAggiornamentoAutomatico.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataUltimoAggiornamentoAutomatico.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataUltimoAggiornamentoAutomatico.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataUltimoAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataUltimoAggiornamentoAutomatico.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataUltimoAggiornamentoAutomatico)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO

            ColonnaAttivaAggiornamentoAutomatico = New DataGridViewTextBoxColumn
            ColonnaAttivaAggiornamentoAutomatico.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ' A Boolean in a text box column is shown as the text True or False rather than as a
            ' check box. Centred alignment is used for every such switch column.
            ColonnaAttivaAggiornamentoAutomatico.ValueType = True.GetType
            ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Format = ""
            ColonnaAttivaAggiornamentoAutomatico.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ColonnaAttivaAggiornamentoAutomatico.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaAttivaAggiornamentoAutomatico.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaAttivaAggiornamentoAutomatico.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaAttivaAggiornamentoAutomatico.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaAttivaAggiornamentoAutomatico.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaAttivaAggiornamentoAutomatico)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA

            ColonnaAttivaAssistenza = New DataGridViewTextBoxColumn
            ColonnaAttivaAssistenza.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaAttivaAssistenza.ValueType = True.GetType
            ColonnaAttivaAssistenza.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaAttivaAssistenza.DefaultCellStyle.Format = ""
            ColonnaAttivaAssistenza.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ColonnaAttivaAssistenza.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaAttivaAssistenza.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ' IxnolinCorretto always hides this switch column. Other configurations follow
            ' SwMostraColonna.
            If ConfigurazioneLanleRix <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ColonnaAttivaAssistenza.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ColonnaAttivaAssistenza.Visible = False
            End If
            ColonnaAttivaAssistenza.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaAttivaAssistenza.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaAttivaAssistenza)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.NOME_NETBIOS

            ColonnaNomeNetBIOS = New DataGridViewTextBoxColumn
            ColonnaNomeNetBIOS.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNomeNetBIOS.ValueType = "".GetType
            ColonnaNomeNetBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNomeNetBIOS.DefaultCellStyle.Format = ""
            ColonnaNomeNetBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNomeNetBIOS.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNomeNetBIOS.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNomeNetBIOS.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNomeNetBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNomeNetBIOS.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNomeNetBIOS)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN

            ColonnaDataUltimaLogin = New DataGridViewTextBoxColumn
            ColonnaDataUltimaLogin.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataUltimaLogin.ValueType = Date.Now.GetType
            ColonnaDataUltimaLogin.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataUltimaLogin.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
            ColonnaDataUltimaLogin.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataUltimaLogin.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataUltimaLogin.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataUltimaLogin.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataUltimaLogin.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataUltimaLogin.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataUltimaLogin)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.LOGIN_UTENTE

            ColonnaLoginUtente = New DataGridViewTextBoxColumn
            ColonnaLoginUtente.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaLoginUtente.ValueType = "".GetType
            ColonnaLoginUtente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaLoginUtente.DefaultCellStyle.Format = ""
            ColonnaLoginUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaLoginUtente.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaLoginUtente.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaLoginUtente.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaLoginUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaLoginUtente.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaLoginUtente)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.NOME_UTENTE

            ColonnaNomeUtente = New DataGridViewTextBoxColumn
            ColonnaNomeUtente.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNomeUtente.ValueType = "".GetType
            ColonnaNomeUtente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNomeUtente.DefaultCellStyle.Format = ""
            ColonnaNomeUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNomeUtente.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNomeUtente.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNomeUtente.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNomeUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNomeUtente.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNomeUtente)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP

            ColonnaDominioWorkgroup = New DataGridViewTextBoxColumn
            ColonnaDominioWorkgroup.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDominioWorkgroup.ValueType = "".GetType
            ColonnaDominioWorkgroup.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDominioWorkgroup.DefaultCellStyle.Format = ""
            ColonnaDominioWorkgroup.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDominioWorkgroup.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDominioWorkgroup.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDominioWorkgroup.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDominioWorkgroup.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDominioWorkgroup.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDominioWorkgroup)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO

            ColonnaNomeSistemaOperativo = New DataGridViewTextBoxColumn
            ColonnaNomeSistemaOperativo.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNomeSistemaOperativo.ValueType = "".GetType
            ColonnaNomeSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNomeSistemaOperativo.DefaultCellStyle.Format = ""
            ColonnaNomeSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNomeSistemaOperativo.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNomeSistemaOperativo.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNomeSistemaOperativo.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNomeSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNomeSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNomeSistemaOperativo)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO

            ColonnaVersioneSistemaOperativo = New DataGridViewTextBoxColumn
            ColonnaVersioneSistemaOperativo.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaVersioneSistemaOperativo.ValueType = "".GetType
            ColonnaVersioneSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaVersioneSistemaOperativo.DefaultCellStyle.Format = ""
            ColonnaVersioneSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaVersioneSistemaOperativo.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaVersioneSistemaOperativo.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaVersioneSistemaOperativo.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaVersioneSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaVersioneSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaVersioneSistemaOperativo)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO

            ColonnaServicePackSistemaOperativo = New DataGridViewTextBoxColumn
            ColonnaServicePackSistemaOperativo.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaServicePackSistemaOperativo.ValueType = "".GetType
            ColonnaServicePackSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaServicePackSistemaOperativo.DefaultCellStyle.Format = ""
            ColonnaServicePackSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaServicePackSistemaOperativo.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaServicePackSistemaOperativo.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaServicePackSistemaOperativo.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaServicePackSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaServicePackSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaServicePackSistemaOperativo)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO

            ColonnaLinguaSistemaOperativo = New DataGridViewTextBoxColumn
            ColonnaLinguaSistemaOperativo.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaLinguaSistemaOperativo.ValueType = "".GetType
            ColonnaLinguaSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaLinguaSistemaOperativo.DefaultCellStyle.Format = ""
            ColonnaLinguaSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaLinguaSistemaOperativo.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaLinguaSistemaOperativo.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaLinguaSistemaOperativo.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaLinguaSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaLinguaSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaLinguaSistemaOperativo)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.RAM

            ColonnaRAM = New DataGridViewTextBoxColumn
            ColonnaRAM.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ' Int64 lets values above Int32's limit of 2,147,483,647 fit. With "#,##0", 8589934592
            ' shows as 8,589,934,592 under an English culture.
            ColonnaRAM.ValueType = Long.MaxValue.GetType
            ColonnaRAM.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaRAM.DefaultCellStyle.Format = "#,##0"
            ColonnaRAM.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaRAM.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaRAM.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaRAM.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaRAM.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaRAM.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaRAM)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.TIPO_CPU

            ColonnaTipoCPU = New DataGridViewTextBoxColumn
            ColonnaTipoCPU.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaTipoCPU.ValueType = "".GetType
            ColonnaTipoCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaTipoCPU.DefaultCellStyle.Format = ""
            ColonnaTipoCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaTipoCPU.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaTipoCPU.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaTipoCPU.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaTipoCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaTipoCPU.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaTipoCPU)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.NUMERO_CPU

            ColonnaNumeroCPU = New DataGridViewTextBoxColumn
            ColonnaNumeroCPU.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ' Byte holds only 0 to 255, so the column's type cannot represent a count outside that
            ' range.
            ColonnaNumeroCPU.ValueType = Byte.MinValue.GetType
            ColonnaNumeroCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNumeroCPU.DefaultCellStyle.Format = "#,##0"
            ColonnaNumeroCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaNumeroCPU.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNumeroCPU.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNumeroCPU.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNumeroCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNumeroCPU.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.VELOCITA_CPU

            ColonnaVelocitàCPU = New DataGridViewTextBoxColumn
            ColonnaVelocitàCPU.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ' Int16 limits this value to 32,767.
            ColonnaVelocitàCPU.ValueType = Short.MinValue.GetType
            ColonnaVelocitàCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaVelocitàCPU.DefaultCellStyle.Format = "#,##0"
            ColonnaVelocitàCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaVelocitàCPU.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaVelocitàCPU.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaVelocitàCPU.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaVelocitàCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaVelocitàCPU.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.MATRICOLA

            ' Held as text, so letters and leading zeros in the value are kept as entered.
            ColonnaMatricola = New DataGridViewTextBoxColumn
            ColonnaMatricola.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaMatricola.ValueType = "".GetType
            ColonnaMatricola.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaMatricola.DefaultCellStyle.Format = ""
            ColonnaMatricola.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaMatricola.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaMatricola.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaMatricola.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaMatricola.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaMatricola.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaMatricola)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.SERIAL_NUMBER

            ColonnaSerialNumber = New DataGridViewTextBoxColumn
            ColonnaSerialNumber.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaSerialNumber.ValueType = "".GetType
            ColonnaSerialNumber.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaSerialNumber.DefaultCellStyle.Format = ""
            ColonnaSerialNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaSerialNumber.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaSerialNumber.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaSerialNumber.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaSerialNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaSerialNumber.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaSerialNumber)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.VERSIONE_BIOS

            ColonnaVersioneBIOS = New DataGridViewTextBoxColumn
            ColonnaVersioneBIOS.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaVersioneBIOS.ValueType = "".GetType
            ColonnaVersioneBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaVersioneBIOS.DefaultCellStyle.Format = ""
            ColonnaVersioneBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaVersioneBIOS.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaVersioneBIOS.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaVersioneBIOS.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaVersioneBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaVersioneBIOS.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaVersioneBIOS)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DATA_BIOS

            ColonnaDataBIOS = New DataGridViewTextBoxColumn
            ColonnaDataBIOS.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataBIOS.ValueType = Date.Now.GetType
            ColonnaDataBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataBIOS.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
            ColonnaDataBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataBIOS.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataBIOS.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataBIOS.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataBIOS.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataBIOS)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.PASSWORD_BIOS

            ColonnaPasswordBIOS = New DataGridViewTextBoxColumn
            ColonnaPasswordBIOS.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaPasswordBIOS.ValueType = "".GetType
            ColonnaPasswordBIOS.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaPasswordBIOS.DefaultCellStyle.Format = ""
            ColonnaPasswordBIOS.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaPasswordBIOS.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaPasswordBIOS.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaPasswordBIOS.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaPasswordBIOS.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaPasswordBIOS.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaPasswordBIOS)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA

            ColonnaLoginOperatoreModifica = New DataGridViewTextBoxColumn
            ColonnaLoginOperatoreModifica.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaLoginOperatoreModifica.ValueType = "".GetType
            ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
            ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaLoginOperatoreModifica.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaLoginOperatoreModifica.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaLoginOperatoreModifica.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaLoginOperatoreModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaLoginOperatoreModifica.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DATA_MODIFICA

            ColonnaDataModifica = New DataGridViewTextBoxColumn
            ColonnaDataModifica.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataModifica.ValueType = Date.Now.GetType
            ColonnaDataModifica.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataModifica.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
            ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataModifica.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataModifica.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataModifica.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataModifica)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.NOTE

            ColonnaNote = New DataGridViewTextBoxColumn
            ColonnaNote.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNote.ValueType = "".GetType
            ColonnaNote.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNote.DefaultCellStyle.Format = ""
            ColonnaNote.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNote.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNote.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNote.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNote.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNote.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNote)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA

            ColonnaMatricolaRilevata = New DataGridViewTextBoxColumn
            ColonnaMatricolaRilevata.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaMatricolaRilevata.ValueType = "".GetType
            ColonnaMatricolaRilevata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaMatricolaRilevata.DefaultCellStyle.Format = ""
            ColonnaMatricolaRilevata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaMatricolaRilevata.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaMatricolaRilevata.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaMatricolaRilevata.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaMatricolaRilevata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaMatricolaRilevata.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaMatricolaRilevata)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO

            ColonnaSerialNumberRilevato = New DataGridViewTextBoxColumn
            ColonnaSerialNumberRilevato.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaSerialNumberRilevato.ValueType = "".GetType
            ColonnaSerialNumberRilevato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaSerialNumberRilevato.DefaultCellStyle.Format = ""
            ColonnaSerialNumberRilevato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaSerialNumberRilevato.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaSerialNumberRilevato.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaSerialNumberRilevato.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaSerialNumberRilevato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaSerialNumberRilevato.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaSerialNumberRilevato)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.UUID

            ColonnaUUID = New DataGridViewTextBoxColumn
            ColonnaUUID.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaUUID.ValueType = "".GetType
            ColonnaUUID.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaUUID.DefaultCellStyle.Format = ""
            ColonnaUUID.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaUUID.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaUUID.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaUUID.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaUUID.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaUUID.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaUUID)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.UUID_RILEVATO

            ColonnaUUIDRilevato = New DataGridViewTextBoxColumn
            ColonnaUUIDRilevato.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaUUIDRilevato.ValueType = "".GetType
            ColonnaUUIDRilevato.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaUUIDRilevato.DefaultCellStyle.Format = ""
            ColonnaUUIDRilevato.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaUUIDRilevato.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaUUIDRilevato.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaUUIDRilevato.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaUUIDRilevato.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaUUIDRilevato.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaUUIDRilevato)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE

            ColonnaLoginOperatoreCreazione = New DataGridViewTextBoxColumn
            ColonnaLoginOperatoreCreazione.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaLoginOperatoreCreazione.ValueType = "".GetType
            ColonnaLoginOperatoreCreazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaLoginOperatoreCreazione.DefaultCellStyle.Format = ""
            ColonnaLoginOperatoreCreazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaLoginOperatoreCreazione.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaLoginOperatoreCreazione.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaLoginOperatoreCreazione.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaLoginOperatoreCreazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaLoginOperatoreCreazione.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreCreazione)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DATA_CREAZIONE

            ColonnaDataCreazione = New DataGridViewTextBoxColumn
            ColonnaDataCreazione.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataCreazione.ValueType = Date.Now.GetType
            ColonnaDataCreazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDataCreazione.DefaultCellStyle.Format = ChiaviRegistro.FormatoDataOraBreve
            ColonnaDataCreazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaDataCreazione.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataCreazione.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataCreazione.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataCreazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataCreazione.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataCreazione)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.PART_NUMBER

            ColonnaPartNumber = New DataGridViewTextBoxColumn
            ColonnaPartNumber.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaPartNumber.ValueType = "".GetType
            ColonnaPartNumber.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaPartNumber.DefaultCellStyle.Format = ""
            ColonnaPartNumber.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaPartNumber.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaPartNumber.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaPartNumber.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaPartNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaPartNumber.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaPartNumber)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA

            ColonnaDescrizioneProduttoreRilevata = New DataGridViewTextBoxColumn
            ColonnaDescrizioneProduttoreRilevata.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneProduttoreRilevata.ValueType = "".GetType
            ColonnaDescrizioneProduttoreRilevata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneProduttoreRilevata.DefaultCellStyle.Format = ""
            ColonnaDescrizioneProduttoreRilevata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneProduttoreRilevata.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneProduttoreRilevata.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneProduttoreRilevata.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneProduttoreRilevata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneProduttoreRilevata.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreRilevata)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA

            ColonnaDescrizioneModelloRilevata = New DataGridViewTextBoxColumn
            ColonnaDescrizioneModelloRilevata.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneModelloRilevata.ValueType = "".GetType
            ColonnaDescrizioneModelloRilevata.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneModelloRilevata.DefaultCellStyle.Format = ""
            ColonnaDescrizioneModelloRilevata.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneModelloRilevata.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneModelloRilevata.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneModelloRilevata.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneModelloRilevata.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneModelloRilevata.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloRilevata)
            Catch ex As Exception

            End Try

          ' An IMEI has 15 digits, which exceeds Int32's range, so it is kept as text; leading
          ' zeros also survive.
          Case IndiceColonnaTabellaHardware.IMEI

            ColonnaIMEI = New DataGridViewTextBoxColumn
            ColonnaIMEI.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaIMEI.ValueType = "".GetType
            ColonnaIMEI.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaIMEI.DefaultCellStyle.Format = ""
            ColonnaIMEI.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaIMEI.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaIMEI.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaIMEI.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaIMEI.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaIMEI.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaIMEI)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.PUK

            ColonnaPUK = New DataGridViewTextBoxColumn
            ColonnaPUK.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaPUK.ValueType = "".GetType
            ColonnaPUK.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaPUK.DefaultCellStyle.Format = ""
            ColonnaPUK.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaPUK.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaPUK.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaPUK.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaPUK.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaPUK.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaPUK)
            Catch ex As Exception

            End Try

          ' Kept as text, so long digit strings and leading zeros survive unchanged.
          Case IndiceColonnaTabellaHardware.MSISDN

            ColonnaMSISDN = New DataGridViewTextBoxColumn
            ColonnaMSISDN.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaMSISDN.ValueType = "".GetType
            ColonnaMSISDN.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaMSISDN.DefaultCellStyle.Format = ""
            ColonnaMSISDN.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaMSISDN.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaMSISDN.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaMSISDN.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaMSISDN.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaMSISDN.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaMSISDN)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE

            ' Each flag has an image-and-text description column here and a separate plain text
            ' notes column in the following Case.
            ColonnaDescrizioneFlag1Hardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneFlag1Hardware.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneFlag1Hardware.ValueType = "".GetType
            ColonnaDescrizioneFlag1Hardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneFlag1Hardware.DefaultCellStyle.Format = ""
            ColonnaDescrizioneFlag1Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneFlag1Hardware.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneFlag1Hardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneFlag1Hardware.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneFlag1Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneFlag1Hardware.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag1Hardware)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE

            ColonnaNoteFlag1Hardware = New DataGridViewTextBoxColumn
            ColonnaNoteFlag1Hardware.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNoteFlag1Hardware.ValueType = "".GetType
            ColonnaNoteFlag1Hardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNoteFlag1Hardware.DefaultCellStyle.Format = ""
            ColonnaNoteFlag1Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNoteFlag1Hardware.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNoteFlag1Hardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNoteFlag1Hardware.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNoteFlag1Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNoteFlag1Hardware.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNoteFlag1Hardware)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE

            ColonnaDescrizioneFlag2Hardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneFlag2Hardware.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneFlag2Hardware.ValueType = "".GetType
            ColonnaDescrizioneFlag2Hardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneFlag2Hardware.DefaultCellStyle.Format = ""
            ColonnaDescrizioneFlag2Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneFlag2Hardware.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneFlag2Hardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneFlag2Hardware.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneFlag2Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneFlag2Hardware.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag2Hardware)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE

            ColonnaNoteFlag2Hardware = New DataGridViewTextBoxColumn
            ColonnaNoteFlag2Hardware.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNoteFlag2Hardware.ValueType = "".GetType
            ColonnaNoteFlag2Hardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNoteFlag2Hardware.DefaultCellStyle.Format = ""
            ColonnaNoteFlag2Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNoteFlag2Hardware.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNoteFlag2Hardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNoteFlag2Hardware.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNoteFlag2Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNoteFlag2Hardware.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNoteFlag2Hardware)
            Catch ex As Exception

            End Try

            'Caso colonna dello Hardware hardware
          Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE

            ColonnaDescrizioneFlag3Hardware = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneFlag3Hardware.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneFlag3Hardware.ValueType = "".GetType
            ColonnaDescrizioneFlag3Hardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneFlag3Hardware.DefaultCellStyle.Format = ""
            ColonnaDescrizioneFlag3Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneFlag3Hardware.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneFlag3Hardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizioneFlag3Hardware.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizioneFlag3Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneFlag3Hardware.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFlag3Hardware)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE

            ColonnaNoteFlag3Hardware = New DataGridViewTextBoxColumn
            ColonnaNoteFlag3Hardware.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaNoteFlag3Hardware.ValueType = "".GetType
            ColonnaNoteFlag3Hardware.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNoteFlag3Hardware.DefaultCellStyle.Format = ""
            ColonnaNoteFlag3Hardware.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaNoteFlag3Hardware.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNoteFlag3Hardware.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNoteFlag3Hardware.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNoteFlag3Hardware.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNoteFlag3Hardware.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNoteFlag3Hardware)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE

            ColonnaEreditaProprietarioDaPostazione = New DataGridViewTextBoxColumn
            ColonnaEreditaProprietarioDaPostazione.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ' Boolean switch shown as centred text, like the automatic-update and assistance
            ' switches.
            ColonnaEreditaProprietarioDaPostazione.ValueType = True.GetType
            ColonnaEreditaProprietarioDaPostazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaEreditaProprietarioDaPostazione.DefaultCellStyle.Format = ""
            ColonnaEreditaProprietarioDaPostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ColonnaEreditaProprietarioDaPostazione.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaEreditaProprietarioDaPostazione.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaEreditaProprietarioDaPostazione.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaEreditaProprietarioDaPostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaEreditaProprietarioDaPostazione.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaEreditaProprietarioDaPostazione)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO

            ColonnaEreditaCentriCostoDaProprietario = New DataGridViewTextBoxColumn
            ColonnaEreditaCentriCostoDaProprietario.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ' Boolean switch shown as centred text, like the column above.
            ColonnaEreditaCentriCostoDaProprietario.ValueType = True.GetType
            ColonnaEreditaCentriCostoDaProprietario.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaEreditaCentriCostoDaProprietario.DefaultCellStyle.Format = ""
            ColonnaEreditaCentriCostoDaProprietario.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ColonnaEreditaCentriCostoDaProprietario.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaEreditaCentriCostoDaProprietario.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaEreditaCentriCostoDaProprietario.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaEreditaCentriCostoDaProprietario.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaEreditaCentriCostoDaProprietario.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaEreditaCentriCostoDaProprietario)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO

            ' Image-and-text type, like the other description columns, while the inheritance
            ' switches above are plain text.
            ColonnaDescrizionePostazioneProprietario = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizionePostazioneProprietario.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizionePostazioneProprietario.ValueType = "".GetType
            ColonnaDescrizionePostazioneProprietario.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePostazioneProprietario.DefaultCellStyle.Format = ""
            ColonnaDescrizionePostazioneProprietario.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizionePostazioneProprietario.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizionePostazioneProprietario.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDescrizionePostazioneProprietario.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDescrizionePostazioneProprietario.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePostazioneProprietario.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazioneProprietario)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.NUMERO_CORE

            ColonnaNumeroCore = New DataGridViewTextBoxColumn
            ColonnaNumeroCore.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ' Byte, 0 to 255, as for the CPU count.
            ColonnaNumeroCore.ValueType = Byte.MinValue.GetType
            ColonnaNumeroCore.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNumeroCore.DefaultCellStyle.Format = "#,##0"
            ColonnaNumeroCore.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaNumeroCore.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNumeroCore.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNumeroCore.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNumeroCore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNumeroCore.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNumeroCore)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.NUMERO_VCPU

            ColonnaNumeroVCPU = New DataGridViewTextBoxColumn
            ColonnaNumeroVCPU.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ' Byte, 0 to 255, as for the CPU and core counts.
            ColonnaNumeroVCPU.ValueType = Byte.MinValue.GetType
            ColonnaNumeroVCPU.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaNumeroVCPU.DefaultCellStyle.Format = "#,##0"
            ColonnaNumeroVCPU.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaNumeroVCPU.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaNumeroVCPU.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaNumeroVCPU.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaNumeroVCPU.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaNumeroVCPU.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaNumeroVCPU)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO

            ColonnaDescrizioneFornitoreSupporto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneFornitoreSupporto.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneFornitoreSupporto.ValueType = "".GetType
            ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Format = ""
            ColonnaDescrizioneFornitoreSupporto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneFornitoreSupporto.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneFornitoreSupporto.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ' IxnolinCorretto always hides the support supplier column, like the other support
            ' columns above.
            If ConfigurazioneLanleRix <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ColonnaDescrizioneFornitoreSupporto.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ColonnaDescrizioneFornitoreSupporto.Visible = False
            End If
            ColonnaDescrizioneFornitoreSupporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneFornitoreSupporto.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitoreSupporto)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO

            ColonnaDescrizioneTipoGruppoSupporto1 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneTipoGruppoSupporto1.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneTipoGruppoSupporto1.ValueType = "".GetType
            ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Format = ""
            ColonnaDescrizioneTipoGruppoSupporto1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneTipoGruppoSupporto1.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneTipoGruppoSupporto1.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ' IxnolinCorretto hides the first-level support group type column regardless of the
            ' column table.
            If ConfigurazioneLanleRix <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ColonnaDescrizioneTipoGruppoSupporto1.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ColonnaDescrizioneTipoGruppoSupporto1.Visible = False
            End If
            ColonnaDescrizioneTipoGruppoSupporto1.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneTipoGruppoSupporto1.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto1)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO

            ColonnaDescrizioneTipoGruppoSupporto2 = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
            ColonnaDescrizioneTipoGruppoSupporto2.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDescrizioneTipoGruppoSupporto2.ValueType = "".GetType
            ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Format = ""
            ColonnaDescrizioneTipoGruppoSupporto2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDescrizioneTipoGruppoSupporto2.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDescrizioneTipoGruppoSupporto2.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ' IxnolinCorretto hides the second-level support group type column regardless of the
            ' column table.
            If ConfigurazioneLanleRix <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
              ColonnaDescrizioneTipoGruppoSupporto2.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            Else
              ColonnaDescrizioneTipoGruppoSupporto2.Visible = False
            End If
            ColonnaDescrizioneTipoGruppoSupporto2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizioneTipoGruppoSupporto2.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoGruppoSupporto2)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_2

            ColonnaSerialNumber2 = New DataGridViewTextBoxColumn
            ColonnaSerialNumber2.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaSerialNumber2.ValueType = "".GetType
            ColonnaSerialNumber2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaSerialNumber2.DefaultCellStyle.Format = ""
            ColonnaSerialNumber2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaSerialNumber2.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaSerialNumber2.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaSerialNumber2.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaSerialNumber2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaSerialNumber2.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaSerialNumber2)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.IMEI_2

            ' Second IMEI, text for the same reason as the first.
            ColonnaIMEI2 = New DataGridViewTextBoxColumn
            ColonnaIMEI2.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaIMEI2.ValueType = "".GetType
            ColonnaIMEI2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ColonnaIMEI2.DefaultCellStyle.Format = ""
            ColonnaIMEI2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaIMEI2.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaIMEI2.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaIMEI2.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaIMEI2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaIMEI2.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaIMEI2)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.PIN

            oColonnaPIN = New DataGridViewTextBoxColumn
            oColonnaPIN.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            oColonnaPIN.ValueType = "".GetType
            oColonnaPIN.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            oColonnaPIN.DefaultCellStyle.Format = ""
            oColonnaPIN.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            oColonnaPIN.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            oColonnaPIN.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            oColonnaPIN.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            oColonnaPIN.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            oColonnaPIN.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(oColonnaPIN)
            Catch ex As Exception

            End Try

          Case IndiceColonnaTabellaHardware.DATA_SCADENZA_ELEMENTO

            ColonnaDataScadenzaElemento = New DataGridViewTextBoxColumn
            ColonnaDataScadenzaElemento.Tag = TabellaHardware.ColonnaPerOrdine(Indice).IndiceColonna
            ColonnaDataScadenzaElemento.ValueType = Date.Now.GetType
            ColonnaDataScadenzaElemento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' Unlike the other date columns, this one has no Format and is left-aligned. Its
            ' values therefore show as DateTime's default text for the current culture, including
            ' the time part.
            ColonnaDataScadenzaElemento.DefaultCellStyle.Format = ""
            ColonnaDataScadenzaElemento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ColonnaDataScadenzaElemento.HeaderText = TabellaHardware.ColonnaPerOrdine(Indice).IntestazioneColonna
            ColonnaDataScadenzaElemento.Name = UCase(TabellaHardware.ColonnaPerOrdine(Indice).NomeColonna)
            ColonnaDataScadenzaElemento.Visible = TabellaHardware.ColonnaPerOrdine(Indice).SwMostraColonna
            ColonnaDataScadenzaElemento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDataScadenzaElemento.SortMode = DataGridViewColumnSortMode.Automatic
            Try
              GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaElemento)
            Catch ex As Exception

            End Try

        End Select

      End If

    Next

  End Sub

#End Region


End Class
