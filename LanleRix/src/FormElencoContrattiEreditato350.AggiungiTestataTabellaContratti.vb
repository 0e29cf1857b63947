' Builds the contracts grid's column set from the layout held in TabellaContratti_internal.
' AggiungiTestataTabellaContratti first empties GrigliaDatiVB, then walks the layout's display
' positions in order and looks up the layout entry at each one. For each entry it reads the
' entry's IndiceColonna, creates a column of the matching kind and stores it in the form field
' reserved for that index. It then copies the header text, name and visibility from the entry and
' appends the column to the grid. Grid order therefore follows display position, while each
' column's Tag carries the enumeration index so other code can find it wherever it ends up.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataGridView

Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms
Imports LanleRix.DBM
Imports LanleRix.ConfigurazioneConnettore

'''<summary>
'''Form di elenco dei contratti
'''</summary>
Partial Public Class FormElencoContrattiEreditato350
  Inherits LanleRix.FormElencoContrattiEreditatoGenerico

#Region "Funzioni di gestione della tabella di elenco"

  ''' <summary>
  ''' Aggiunge le colonne di tipo intestazione alla tabella
  ''' </summary>
  Public Overrides Sub AggiungiTestataTabellaContratti()

    ' Rebuilding starts from an empty column collection, so calling this override again replaces
    ' the layout instead of appending a second copy of every column after the first.
    GrigliaDatiVB.Columns.Clear()

    ' Every ColonnaPerOrdine lookup below goes through this layout object, including those written
    ' out in full inside the nested With blocks, where the inner With hides the outer one.
    With TabellaContratti_internal

      ' k is a display position, not a column identity, so columns are appended in the order the
      ' layout assigns them. For example, if DATA_CREAZIONE sits at PRIMA_COLONNA, it becomes the
      ' grid's first column.
      For k As Integer = .PRIMA_COLONNA To .ULTIMA_COLONNA

        ' A position with no layout entry is skipped and adds no column, so the grid can end up
        ' with fewer columns than positions in the range.
        If .ColonnaPerOrdine(k) IsNot Nothing Then

          ' Dispatch is on the entry's logical column identity. An IndiceColonna value with no
          ' matching Case adds nothing. If the same index appears at two positions, two grid
          ' columns are added and the form field keeps only the later one.
          Select Case .ColonnaPerOrdine(k).IndiceColonna

            ' Organization description: a custom image-and-text column, the only one whose cells
            ' default to bold.
            Case IndiceColonnaTabellaContratti.DESCRIZIONE_ORGANIZZAZIONE
              ' A fresh instance is created on each rebuild, and the form field is repointed to
              ' it. Code that reads the field afterwards sees the column most recently built here.
              Me.ColonnaDescrizioneOrganizzazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
              With ColonnaDescrizioneOrganizzazione_internal
                ' The cast sends the assignment to DataGridViewBand.Tag, so the enumeration index
                ' is stored on the base band property no matter what the custom column type
                ' declares. Code that identifies columns by Tag rather than by position or name
                ' relies on this value.
                CType(ColonnaDescrizioneOrganizzazione_internal, System.Windows.Forms.DataGridViewBand).Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                ' The type of an empty string literal is String, so the column declares text
                ' values.
                .ValueType = ("").GetType
                ' Bold is OR-ed into the grid's current style rather than replacing it. If the
                ' grid font is Italic, the cells become Bold Italic. The other columns OR in
                ' FontStyle.Regular, which is zero and leaves the grid style unchanged.
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                ' An empty format string applies no format pattern, so cell values are shown
                ' through their default conversion to text.
                .DefaultCellStyle.Format = ""
                ' Text columns align left. Number and date columns align right, and Boolean
                ' columns are centred.
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                ' The header caption comes from the layout entry, so changing the caption needs no
                ' code change here.
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                ' The name is stored upper-cased. For example, a layout name of
                ' DescrizioneOrganizzazione becomes DESCRIZIONEORGANIZZAZIONE, and code that looks
                ' columns up by name must use that form.
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                ' Hidden columns are still created and added, so the grid keeps a slot for their
                ' values. Only the display depends on SwMostraColonna.
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                ' NotSet makes the column follow the grid's own AutoSizeColumnsMode instead of
                ' sizing itself.
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                ' Automatic lets a click on the header sort the grid by this column's values.
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                ' Any exception raised by Add is discarded. The loop then continues with the next
                ' position, and the field still references the configured column even though the
                ' grid may not contain it.
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOrganizzazione_internal)
                Catch ex As Exception
                End Try
              End With

            ' Supplier description: the same image-and-text column kind as the organization
            ' column, but in the grid's regular style.
            Case IndiceColonnaTabellaContratti.DESCRIZIONE_FORNITORE
              Me.ColonnaDescrizioneFornitore_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
              With ColonnaDescrizioneFornitore_internal
                ' The Tag is again set through the DataGridViewBand cast, as for every custom
                ' image-and-text column in this method.
                CType(ColonnaDescrizioneFornitore_internal, System.Windows.Forms.DataGridViewBand).Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = ("").GetType
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneFornitore_internal)
                Catch ex As Exception
                End Try
              End With

            ' Contract description: the third and last image-and-text column. It is configured
            ' like the supplier one, with a String value type and left alignment.
            Case IndiceColonnaTabellaContratti.DESCRIZIONE_CONTRATTO
              Me.ColonnaDescrizioneContratto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
              With ColonnaDescrizioneContratto_internal
                CType(ColonnaDescrizioneContratto_internal, System.Windows.Forms.DataGridViewBand).Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = ("").GetType
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneContratto_internal)
                Catch ex As Exception
                End Try
              End With

            ' From here on, every column is a standard text-box column whose Tag is set directly,
            ' with no cast.
            Case IndiceColonnaTabellaContratti.SW_DISABLED
              ' Boolean flags use a text-box column rather than a check-box column, so the value
              ' is shown as converted text, centred, and cannot be toggled with a click.
              Me.ColonnaSwDisabled_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaSwDisabled_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                ' Declaring Boolean lets sorting and value conversion treat cells as True or False
                ' rather than as free text.
                .ValueType = GetType(Boolean)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                ' Centre alignment is used for every Boolean flag column in this method.
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaSwDisabled_internal)
                Catch ex As Exception
                End Try
              End With

            ' Contract type is displayed as plain left-aligned text, like the description columns
            ' but without an image.
            Case IndiceColonnaTabellaContratti.TIPO_CONTRATTO
              Me.ColonnaTipoContratto_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaTipoContratto_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = ("").GetType
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaTipoContratto_internal)
                Catch ex As Exception
                End Try
              End With

            ' Contract expiry date: a Date column whose display pattern comes from the registry
            ' settings.
            Case IndiceColonnaTabellaContratti.DATA_SCADENZA_CONTRATTO
              Me.ColonnaDataScadenzaContratto_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaDataScadenzaContratto_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                ' With a Date value type, Automatic sorting compares by date rather than
                ' alphabetically by the displayed text.
                .ValueType = GetType(Date)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                ' The short date-time pattern is read from ModuloInizio.ChiaviRegistro_public at
                ' build time. A change to that setting only affects the grid when this method runs
                ' again.
                .DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve
                ' Dates are right-aligned, like the numeric columns.
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaDataScadenzaContratto_internal)
                Catch ex As Exception
                End Try
              End With

            ' Maximum count column: a Byte value shown with the grouped integer pattern.
            Case IndiceColonnaTabellaContratti.NUMERO_TICKET_MAX
              Me.ColonnaNumeroTicketMax_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With ColonnaNumeroTicketMax_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                ' Byte restricts the declared values to 0 through 255.
                .ValueType = GetType(Byte)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                ' The pattern shows whole numbers with group separators. Because a Byte never
                ' exceeds 255, a value of 200 prints as 200 and no separator ever appears.
                .DefaultCellStyle.Format = "#,##0"
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaNumeroTicketMax_internal)
                Catch ex As Exception
                End Try
              End With

            ' Used count column: configured the same way as NUMERO_TICKET_MAX, with a Byte value
            ' type, the #,##0 pattern and right alignment, so the two counts line up.
            Case IndiceColonnaTabellaContratti.NUMERO_TICKET_USATI
              Me.ColonnaNumeroTicketUsati_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With ColonnaNumeroTicketUsati_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Byte)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = "#,##0"
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaNumeroTicketUsati_internal)
                Catch ex As Exception
                End Try
              End With

            ' Suspension flag: a Boolean text-box column, centred, with no format pattern.
            Case IndiceColonnaTabellaContratti.CONSENTI_SOSPENSIONE_TICKET
              Me.ColonnaConsentiSospensioneTicket_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaConsentiSospensioneTicket_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Boolean)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaConsentiSospensioneTicket_internal)
                Catch ex As Exception
                End Try
              End With

            ' Flag for the DIPENDENTI option: built exactly like the other Boolean text-box
            ' columns.
            Case IndiceColonnaTabellaContratti.CONSENTI_TICKET_DIPENDENTI
              Me.ColonnaConsentiTicketDipendenti_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaConsentiTicketDipendenti_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Boolean)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaConsentiTicketDipendenti_internal)
                Catch ex As Exception
                End Try
              End With

            ' Cancellation flag: a Boolean column that sits alongside
            ' MINUTI_PER_ANNULLAMENTO_TICKET, which holds its minute value.
            Case IndiceColonnaTabellaContratti.CONSENTI_ANNULLAMENTO_TICKET
              Me.ColonnaConsentiAnnullamentoTicket_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaConsentiAnnullamentoTicket_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Boolean)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaConsentiAnnullamentoTicket_internal)
                Catch ex As Exception
                End Try
              End With

            ' Minutes allowed for cancellation: a Byte column, so the declared range is 0 to 255
            ' minutes, right-aligned with the #,##0 pattern.
            Case IndiceColonnaTabellaContratti.MINUTI_PER_ANNULLAMENTO_TICKET
              Me.ColonnaMinutiPerAnnullamentoTicket_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With ColonnaMinutiPerAnnullamentoTicket_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Byte)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = "#,##0"
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaMinutiPerAnnullamentoTicket_internal)
                Catch ex As Exception
                End Try
              End With

            ' Reopening flag: a Boolean column that pairs with MINUTI_PER_RIAPERTURA_TICKET below.
            Case IndiceColonnaTabellaContratti.CONSENTI_RIAPERTURA_TICKET
              Me.ColonnaConsentiRiaperturaTicket_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaConsentiRiaperturaTicket_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Boolean)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaConsentiRiaperturaTicket_internal)
                Catch ex As Exception
                End Try
              End With

            ' Minutes allowed for reopening: built like the cancellation minutes column, with a
            ' Byte value type, right alignment and the #,##0 pattern.
            Case IndiceColonnaTabellaContratti.MINUTI_PER_RIAPERTURA_TICKET
              Me.ColonnaMinutiPerRiaperturaTicket_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With ColonnaMinutiPerRiaperturaTicket_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Byte)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = "#,##0"
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaMinutiPerRiaperturaTicket_internal)
                Catch ex As Exception
                End Try
              End With

            ' Multiple-processing flag: a Boolean text-box column, centred.
            Case IndiceColonnaTabellaContratti.CONSENTI_LAVORAZIONE_TICKET_MULTIPLA
              Me.ColonnaConsentiLavorazioneTicketMultipla_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaConsentiLavorazioneTicketMultipla_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Boolean)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaConsentiLavorazioneTicketMultipla_internal)
                Catch ex As Exception
                End Try
              End With
            ' The field is assigned here without Me. but is the same form member used in the With
            ' block and in the Add call.
            Case IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI
              ' Manual entry of worked minutes: a Boolean flag column whose upper limit is shown
              ' by the next Case.
              ColonnaConsentiInserimentoManualeMinutiLavorati_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaConsentiInserimentoManualeMinutiLavorati_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Boolean)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaConsentiInserimentoManualeMinutiLavorati_internal)
                Catch ex As Exception
                End Try
              End With
            ' Maximum minutes for manual entry: a numeric companion to the flag above, configured
            ' like the other minute columns.
            Case IndiceColonnaTabellaContratti.CONSENTI_INSERIMENTO_MANUALE_MINUTI_LAVORATI_MINUTI_MAX
              Me.ColonnaConsentiInserimentoManualeMinutiLavoratiMinutiMax_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaConsentiInserimentoManualeMinutiLavoratiMinutiMax_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                ' As with every Byte column here, values are expected to lie between 0 and 255.
                .ValueType = GetType(Byte)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = "#,##0"
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaConsentiInserimentoManualeMinutiLavoratiMinutiMax_internal)
                Catch ex As Exception
                End Try
              End With
            ' Rating flag: a Boolean column that pairs with MINUTI_PER_VALUTAZIONE_TICKET.
            Case IndiceColonnaTabellaContratti.CONSENTI_VALUTAZIONE_TICKET
              Me.ColonnaConsentiValutazioneTicket_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaConsentiValutazioneTicket_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Boolean)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaConsentiValutazioneTicket_internal)
                Catch ex As Exception
                End Try
              End With
            ' Minutes allowed for rating: a Byte value type, the #,##0 pattern and right
            ' alignment, matching the other minute columns.
            Case IndiceColonnaTabellaContratti.MINUTI_PER_VALUTAZIONE_TICKET
              Me.ColonnaMinutiPerValutazioneTicket_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With ColonnaMinutiPerValutazioneTicket_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Byte)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = "#,##0"
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaMinutiPerValutazioneTicket_internal)
                Catch ex As Exception
                End Try
              End With
            ' Contract notes: free text, left-aligned, with a String value type and no format
            ' pattern.
            Case IndiceColonnaTabellaContratti.NOTE_CONTRATTO
              Me.ColonnaNoteContratto_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaNoteContratto_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = ("").GetType
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaNoteContratto_internal)
                Catch ex As Exception
                End Try
              End With

            ' Login of the operator who last modified the record: plain left-aligned text.
            Case IndiceColonnaTabellaContratti.LOGIN_OPERATORE_MODIFICA
              Me.ColonnaLoginOperatoreModifica_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaLoginOperatoreModifica_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = ("").GetType
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreModifica_internal)
                Catch ex As Exception
                End Try
              End With

            ' Modification date: a Date column using the same registry pattern as the expiry date.
            Case IndiceColonnaTabellaContratti.DATA_MODIFICA
              Me.ColonnaDataModifica_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaDataModifica_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Date)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                ' All three date columns read the same FormatoDataOraBreve setting, so they always
                ' display in the same style.
                .DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaDataModifica_internal)
                Catch ex As Exception
                End Try
              End With

            ' Login of the creating operator: configured identically to the modifying-operator
            ' column.
            Case IndiceColonnaTabellaContratti.LOGIN_OPERATORE_CREAZIONE
              Me.ColonnaLoginOperatoreCreazione_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaLoginOperatoreCreazione_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = ("").GetType
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ""
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreCreazione_internal)
                Catch ex As Exception
                End Try
              End With

            ' Creation date: the last Case. Layout entries for any index not listed above add no
            ' column.
            Case IndiceColonnaTabellaContratti.DATA_CREAZIONE
              Me.ColonnaDataCreazione_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
              With Me.ColonnaDataCreazione_internal
                .Tag = TabellaContratti_internal.ColonnaPerOrdine(k).IndiceColonna
                .ValueType = GetType(Date)
                .DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                .DefaultCellStyle.Format = ModuloInizio.ChiaviRegistro_public.FormatoDataOraBreve
                .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                .HeaderText = TabellaContratti_internal.ColonnaPerOrdine(k).IntestazioneColonna
                .Name = TabellaContratti_internal.ColonnaPerOrdine(k).NomeColonna.ToUpper
                .Visible = TabellaContratti_internal.ColonnaPerOrdine(k).SwMostraColonna
                .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                Try
                  ' If this last Add throws, the exception is swallowed as for the others, and the
                  ' method ends without any signal that the column is missing from the grid.
                  GrigliaDatiVB.Columns.Add(Me.ColonnaDataCreazione_internal)
                Catch ex As Exception
                End Try
              End With

          End Select

        End If

      Next k

    End With
  End Sub

#End Region


End Class
