' Rebuilds the columns of the grid GrigliaDatiVB from the position-ordered layout in
' TabellaHardwareInterno.ColonnaPerOrdine. AggiungiTestataTabellaHardware gives every column field
' a fresh object, clears the grid, then walks the layout positions in order. For each filled
' position it uses the entry's IndiceColonna to pick the matching field, copies header,
' upper-cased name and visibility from the entry, sets value type, font, format and alignment by
' kind of data, and appends the column. Grid order therefore follows layout order, and each
' column's Tag keeps its IndiceColonna. Under SMALLBUSINESS a fixed subset is added but kept
' hidden.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.ModuloInizio.ModuloMain
Imports LanleRix.StoredProcedures.ModuloInizio.ModuliChiamanti
Imports LanleRix.StoredProcedures.ModuloInizio.ChiaviRegistro_public
Imports LanleRix.StoredProcedures.Procedure.CampiLanleRix
Imports LanleRix.StoredProcedures.TabellaHardwareInterno
Imports LanleRix.StoredProcedures.Procedure.Main
Imports LanleRix.StoredProcedures.Procedure.CampiAccessori
Imports LanleRix.StoredProcedures.ModuloInizio
Imports LanleRix.StoredProcedures.ModuloInizio.CostantiPubbliche
Partial Public Class FormElencoHardwareEreditato250
    Inherits FormElencoHardwareEreditatoGenerico


#Region "Aggiunta campi alla tabella HardwareInterno"

    ''' <summary>
    ''' Rebuilds the grid header from scratch on each call: new column objects, an emptied grid,
    ''' then one Add per recognised layout entry. The result depends on ColonnaPerOrdine, the grid's
    ''' Font, ChiaviRegistro_public.FormatoDataOraBreve and ConfigurazioneLanleRix_internal as they
    ''' stand when the method runs. A change to any of them shows in the grid only after another
    ''' call.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaHardware()

        ' This is a layout position, not a column identity. The column occupying a position is
        ' read from ColonnaPerOrdine(iCapogruppo).IndiceColonna, so the enum member equal to this
        ' variable's value and the column actually built at that position can differ. Declaring it
        ' with the enum type lets the For loop run directly between the PRIMA_COLONNA and
        ' ULTIMA_COLONNA members.
        Dim iCapogruppo As IndiceColonnaTabellaHardware

        ' Each call first gives all fifty-one column fields new objects: nineteen of the project's
        ' DataGridViewImageAndTextColumn type, then thirty-two standard text box columns. Because
        ' the objects are new, no header, width, visibility or style from a previous build carries
        ' over. None of them belongs to a grid yet, so each can be added once in the loop below.
        ' Fields whose IndiceColonna is absent from the layout keep an unconfigured object that is
        ' never attached.
        ColonnaDescrizioneOrganizzazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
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
        ' The text box fields hold strings, dates, integers and booleans alike. The column class
        ' is the same for all of them; only the ValueType, Format and Alignment assigned in each
        ' Case tell them apart.
        ColonnaNumeroBolla = New DataGridViewTextBoxColumn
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

        ' The grid must be emptied before the loop because Add always appends. Without this step
        ' the columns from a previous call would stay at the front, and the new set would be
        ' placed after them.
        With GrigliaDatiVB
            .Columns.Clear()
        End With

        ' Positions are visited in ascending order from PRIMA_COLONNA to ULTIMA_COLONNA inclusive,
        ' and each Add appends, so grid column order equals layout order. For example, a layout
        ' holding NOTE at the first filled position and RAM at the next gives NOTE as grid column
        ' 0 and RAM as column 1, whatever their enum order. Hidden columns still count in this
        ' numbering.
        For iCapogruppo = TabellaHardwareInterno.PRIMA_COLONNA To TabellaHardwareInterno.ULTIMA_COLONNA
            ' Empty layout positions are skipped, so gaps produce no blank columns; the next
            ' filled position simply becomes the next grid column. A position whose IndiceColonna
            ' has no Case below is also passed over without effect, since the Select has no Case
            ' Else.
            If TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo) IsNot Nothing Then
                ' Caricamento dei dati relativi alla colonna in esame.
                Select Case TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna

                    ' Each Case configures the one field tied to its IndiceColonna and adds it. If
                    ' the same IndiceColonna appears at two layout positions, the second pass
                    ' changes the object already in the grid, overwriting its header, name and
                    ' visibility with the later entry's values. Its Add then throws, because the
                    ' column already belongs to the grid, and the exception is discarded. The
                    ' column therefore stays at the first position but carries the second entry's
                    ' settings.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE        ' Colonna "DESCRIZIONE_ORGANIZZAZIONE".
                        With ColonnaDescrizioneOrganizzazione
                            ' The Tag stores the layout entry's IndiceColonna, so the column's
                            ' data can be identified from the grid column itself, independent of
                            ' its position in the grid or its header text.
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            ' "".GetType is String, so cell values are treated as text and no
                            ' number or date formatting applies to them.
                            .ValueType = "".GetType
                            ' This is the only column built with a bold font. FontStyle values are
                            ' bit flags, so Or adds Bold to whatever the grid font already has:
                            ' Regular (0) Or Bold (1) gives Bold, and Italic (2) Or Bold gives 3,
                            ' bold italic. The Font is derived from GrigliaDatiVB.Font at call
                            ' time and set explicitly on the style, so a later change of the grid
                            ' font does not reach this column until the method runs again.
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ' An empty Format means the cell shows the value's own text, with no
                            ' format string applied.
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ' Header text comes straight from the layout entry. The caption a user
                            ' sees is therefore changed in the layout, not in this method.
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            ' The grid column Name is the layout's NomeColonna upper-cased, for
                            ' instance Descrizione_Organizzazione becomes
                            ' DESCRIZIONE_ORGANIZZAZIONE. The same rule is applied in every Case,
                            ' so every Name set here is upper case.
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            ' A column with SwMostraColonna off is still added, only hidden. It
                            ' keeps its place in the grid, and its Name and Tag remain available.
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            ' NotSet makes the column follow the grid's AutoSizeColumnsMode
                            ' instead of fixing a sizing rule of its own; every column built here
                            ' uses it.
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            ' Automatic sort mode lets a click on the header sort the rows by this
                            ' column, and every column built in this method gets it.
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            ' Add is wrapped so that a failure for one column does not stop the
                            ' rebuild. The exception is discarded, the column stays out of the
                            ' grid, and the loop goes on with the remaining positions.
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)
                            Catch ex As Exception


                            End Try
                        End With

                    ' From here the descriptive columns follow the organization column's recipe
                    ' except for the font. FontStyle.Regular is 0, so Style Or Regular leaves the
                    ' grid's style unchanged: an italic grid font stays italic and nothing is made
                    ' bold.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA        ' Colonna "DESCRIZIONE_AREA".
                        With ColonnaDescrizioneArea
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneArea)
                            Catch ex As Exception


                            End Try
                        End With

                    ' The site column is configured exactly like the area column; only the field,
                    ' and so the object placed in the grid, differs. Whichever descriptive column
                    ' the layout lists first is the one that appears first in the grid.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_SITO        ' Colonna "DESCRIZIONE_SITO".
                        With ColonnaDescrizioneSito
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSito)
                            Catch ex As Exception


                            End Try
                        End With


                    ' Like every String column here, the building description is left-aligned. The
                    ' alignment is set on DefaultCellStyle, so it holds for every row unless a
                    ' cell carries a style of its own.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING        ' Colonna "DESCRIZIONE_BUILDING".
                        With ColonnaDescrizioneBuilding
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuilding)
                            Catch ex As Exception


                            End Try
                        End With


                    ' For the floor column, as in every Case, visibility is decided once, when the
                    ' column is built. Changing SwMostraColonna afterwards has no effect on the
                    ' grid until this method runs again.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO        ' Colonna "DESCRIZIONE_PIANO".
                        With ColonnaDescrizionePiano
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizionePiano)
                            Catch ex As Exception


                            End Try
                        End With


                    ' Tag and Name of the room column are both derived from the same layout entry,
                    ' so they always refer to the same column: Tag holds the enum member, Name the
                    ' upper-cased NomeColonna of that entry.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM        ' Colonna "DESCRIZIONE_room".
                        With ColonnaDescrizioneRoom
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoom)
                            Catch ex As Exception


                            End Try
                        End With


                    ' As with every column of the image-and-text type, only properties common to
                    ' DataGridViewColumn are set here; nothing specific to that type is configured
                    ' by this method.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE        ' Colonna "DESCRIZIONE_POSTAZIONE".
                        With ColonnaDescrizionePostazione
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione)
                            Catch ex As Exception


                            End Try
                        End With


                    ' DESCRIZIONE_HARDWARE_ESTESA uses the image-and-text type, whereas
                    ' DESCRIZIONE_HARDWARE further down uses a text box column. They are separate
                    ' fields and separate grid columns, and each is added only if its own
                    ' IndiceColonna appears in the layout.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA        ' Colonna "DESCRIZIONE_HARDWARE_ESTESA".
                        With ColonnaDescrizioneHardwareEstesa
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardwareEstesa)
                            Catch ex As Exception


                            End Try
                        End With

                    ' Each column gets its own new Font object, even when several share the same
                    ' style, so changing one column's font object later does not affect the
                    ' others.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE        ' Colonna "DESCRIZIONE_TIPO_HARDWARE".
                        With ColonnaDescrizioneTipoHardware
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneTipoHardware)
                            Catch ex As Exception


                            End Try
                        End With


                    ' If Add fails here, the producer column is absent from the grid, but the loop
                    ' still goes on to build the model column and any later positions.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE        ' Colonna "DESCRIZIONE_PRODUTTORE_HARDWARE".
                        With ColonnaDescrizioneProduttoreHardware
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneProduttoreHardware)
                            Catch ex As Exception


                            End Try
                        End With


                    ' The shown header (IntestazioneColonna) and the column Name (from
                    ' NomeColonna) come from different members of the layout entry, so they may
                    ' differ freely.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE        ' Colonna "DESCRIZIONE_MODELLO_HARDWARE".
                        With ColonnaDescrizioneModelloHardware
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneModelloHardware)
                            Catch ex As Exception


                            End Try
                        End With

                    ' The three CENTRO_COSTO columns (plain, SUB and SUB_SUB) are configured
                    ' identically and independently. The layout may include any of them, in any
                    ' order, and none needs another to be present.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO        ' Colonna "DESCRIZIONE_CENTRO_COSTO".
                        With ColonnaDescrizioneCentroCosto
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroCosto)
                            Catch ex As Exception


                            End Try
                        End With

                    ' Same settings as DESCRIZIONE_CENTRO_COSTO. Visibility follows the layout
                    ' alone; unlike the contract and priority columns below, this column is not
                    ' hidden under SMALLBUSINESS.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO        ' Colonna "DESCRIZIONE_CENTRO_SUB_COSTO".
                        With ColonnaDescrizioneCentroSubCosto
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubCosto)
                            Catch ex As Exception


                            End Try
                        End With

                    ' This is the last of the three CENTRO_COSTO levels, again with no
                    ' configuration check on visibility.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO        ' Colonna "DESCRIZIONE_CENTRO_SUB_SUB_COSTO".
                        With ColonnaDescrizioneCentroSubSubCosto
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCentroSubSubCosto)
                            Catch ex As Exception


                            End Try
                        End With

                    ' DESCRIZIONE_CONTRATTO is one of five columns whose visibility also depends
                    ' on the configuration. The others are DESCRIZIONE_PRIORITA,
                    ' DESCRIZIONE_COPERTURA, DESCRIZIONE_GRUPPO_SUPPORTO and ATTIVA_ASSISTENZA.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO        ' Colonna "DESCRIZIONE_CONTRATTO".
                        With ColonnaDescrizioneContratto
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            ' Visibility is decided in two steps. Under SMALLBUSINESS the column
                            ' is hidden even when the layout asks to show it; under any other
                            ' configuration SwMostraColonna decides. For example, SwMostraColonna
                            ' True gives Visible False under SMALLBUSINESS and True otherwise,
                            ' while False gives False in both. Either way the column is still
                            ' added, keeping its position, Name and Tag.
                            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
                                .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            Else
                                ' Forcing False here overrides the layout, so under SMALLBUSINESS
                                ' no layout setting can make this column visible through this
                                ' method.
                                .Visible = False
                            End If
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto)
                            Catch ex As Exception

                            End Try
                        End With


                    ' Same two-step visibility rule as DESCRIZIONE_CONTRATTO. The enum member is
                    ' spelled DESCRIZIONE_PRIORITA while the field is ColonnaDescrizionePriorità,
                    ' so a text search for one spelling will not find the other.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA        ' Colonna "DESCRIZIONE_PRIORITA".
                        With ColonnaDescrizionePriorità
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
                                .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            Else
                                .Visible = False
                            End If
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizionePriorità)
                            Catch ex As Exception

                            End Try
                        End With


                    ' DESCRIZIONE_COPERTURA takes the SMALLBUSINESS rule; everything else matches
                    ' the plain description columns.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA        ' Colonna "DESCRIZIONE_COPERTURA".
                        With ColonnaDescrizioneCopertura
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
                                .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            Else
                                .Visible = False
                            End If
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneCopertura)
                            Catch ex As Exception

                            End Try
                        End With

                    ' The enum member here is DESCRIZIONE_FORNITORE_ACQUISTO, while the field is
                    ' ColonnaDescrizioneFornitore. Unlike its neighbours, this column has no
                    ' SMALLBUSINESS check, so under that configuration it is shown whenever the
                    ' layout says so.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO       ' Colonna "DESCRIZIONE_FORNITORE_ACQUISTO".
                        With ColonnaDescrizioneFornitore
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitore)
                            Catch ex As Exception

                            End Try

                        End With

                    ' DESCRIZIONE_GRUPPO_SUPPORTO is the last descriptive column and the last of
                    ' the image-and-text type. It follows the SMALLBUSINESS rule like the
                    ' contract, priority and coverage columns.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO        ' Colonna "DESCRIZIONE_GRUPPO_SUPPORTO".
                        With ColonnaDescrizioneGruppoSupporto
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
                                .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            Else
                                .Visible = False
                            End If
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneGruppoSupporto)
                            Catch ex As Exception

                            End Try
                        End With

                    ' The text box columns begin here. This and several later Cases set the style
                    ' through a nested With on DefaultCellStyle, which assigns the same three
                    ' properties as the flat form used elsewhere. NUMERO_BOLLA is kept as String,
                    ' so values are shown as stored text, leading zeros included.
                    Case IndiceColonnaTabellaHardware.NUMERO_BOLLA
                        With ColonnaNumeroBolla
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                .Format = ""
                                .Alignment = DataGridViewContentAlignment.MiddleLeft
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaNumeroBolla)
                            Catch ex As Exception

                            End Try
                        End With


                    ' DATA_BOLLA is the first of the date columns. All of them share one recipe:
                    ' DateTime value type, the FormatoDataOraBreve format and right alignment.
                    Case IndiceColonnaTabellaHardware.DATA_BOLLA
                        With ColonnaDataBolla
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            ' Date.Now.GetType is just DateTime; the current time itself is not
                            ' kept anywhere.
                            .ValueType = Date.Now.GetType
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                ' The format is read from
                                ' ChiaviRegistro_public.FormatoDataOraBreve when the column is
                                ' built, so every date column in one build shows the same format.
                                ' A later change of that value appears only after a rebuild.
                                .Format = ChiaviRegistro_public.FormatoDataOraBreve
                                ' Right alignment keeps dates and numbers flush to the same edge,
                                ' while text columns stay left-aligned and boolean columns
                                ' centred.
                                .Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDataBolla)
                            Catch ex As Exception

                            End Try
                        End With

                    ' DATA_DECORRENZA_GARANZIA is built with the shared date recipe: DateTime
                    ' type, FormatoDataOraBreve and right alignment.
                    Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA
                        With ColonnaDataDecorrenzaGaranzia
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = Date.Now.GetType
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                .Format = ChiaviRegistro_public.FormatoDataOraBreve
                                .Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDataDecorrenzaGaranzia)
                            Catch ex As Exception

                            End Try
                        End With

                    ' DURATA_GARANZIA_MESI is the only Int16 column apart from VELOCITA_CPU, and
                    ' it is shown with thousands grouping.
                    Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI
                        With ColonnaDurataGaranziaMesi
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            ' Int16 holds -32768 to 32767, so any count within that range fits the
                            ' column's declared type.
                            .ValueType = GetType(Int16)
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                ' The #,##0 format shows an integer with group separators and no
                                ' decimals, using the current culture's separator. For example,
                                ' 1234 appears as 1,234 under an English culture and as 1.234
                                ' under an Italian one, while 36 stays 36.
                                .Format = "#,##0"
                                .Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDurataGaranziaMesi)
                            Catch ex As Exception

                            End Try
                        End With


                    ' DATA_SCADENZA_GARANZIA is a column of its own; nothing here computes it from
                    ' the start date and the duration, so the grid shows whatever value the data
                    ' supplies.
                    Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA
                        With ColonnaDataScadenzaGaranzia
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = Date.Now.GetType
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                .Format = ChiaviRegistro_public.FormatoDataOraBreve
                                .Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDataScadenzaGaranzia)
                            Catch ex As Exception

                            End Try
                        End With

                    ' DESCRIZIONE_HARDWARE is a plain text box column, unlike
                    ' DESCRIZIONE_HARDWARE_ESTESA; otherwise its settings match the description
                    ' columns.
                    Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE        ' Colonna "DESCRIZIONE_HARDWARE".
                        With ColonnaDescrizioneHardware
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardware)
                            Catch ex As Exception

                            End Try
                        End With

                    ' DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO uses the shared date recipe, so its
                    ' display format is the same FormatoDataOraBreve as every other date column.
                    Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                        With ColonnaDataUltimoAggiornamentoAutomatico
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = Date.Now.GetType
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                .Format = ChiaviRegistro_public.FormatoDataOraBreve
                                .Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDataUltimoAggiornamentoAutomatico)
                            Catch ex As Exception

                            End Try
                        End With


                    ' ATTIVA_AGGIORNAMENTO_AUTOMATICO is the first of the two boolean columns;
                    ' both use a text box column rather than a check box column.
                    Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                        With ColonnaAttivaAggiornamentoAutomatico
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            ' With Boolean as the value type of a text box column, the cell shows
                            ' the value as text instead of a check box. MiddleCenter places that
                            ' short text in the middle of the cell.
                            .ValueType = GetType(Boolean)
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                .Format = ""
                                .Alignment = DataGridViewContentAlignment.MiddleCenter
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaAttivaAggiornamentoAutomatico)
                            Catch ex As Exception
                            End Try
                        End With

                    ' ATTIVA_ASSISTENZA fills the field ColonnaAttivaAssistenzaHardware. It is the
                    ' only column outside the descriptive group that carries the SMALLBUSINESS
                    ' check.
                    Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA
                        With ColonnaAttivaAssistenzaHardware
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            ' Same Boolean-as-text arrangement as ATTIVA_AGGIORNAMENTO_AUTOMATICO,
                            ' with centred alignment.
                            .ValueType = GetType(Boolean)
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                .Format = ""
                                .Alignment = DataGridViewContentAlignment.MiddleCenter
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
                                .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            Else
                                .Visible = False
                            End If
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaAttivaAssistenzaHardware)
                            Catch ex As Exception
                            End Try
                        End With

                    ' NOME_NETBIOS and the login, user and domain columns that follow are plain
                    ' String columns with identical settings; only the field and the layout entry
                    ' differ.
                    Case IndiceColonnaTabellaHardware.NOME_NETBIOS        ' Colonna "NOME_NETBIOS".
                        With ColonnaNomeNetBIOS
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaNomeNetBIOS)
                            Catch ex As Exception
                            End Try
                        End With

                    ' DATA_ULTIMA_LOGIN uses the shared date recipe. If FormatoDataOraBreve leaves
                    ' out the time, the time part of the value is not shown even though the value
                    ' carries it.
                    Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN        ' Colonna "DATA_ULTIMA_LOGIN".
                        With ColonnaDataUltimaLogin
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = Date.Now.GetType
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                .Format = ChiaviRegistro_public.FormatoDataOraBreve
                                .Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDataUltimaLogin)
                            Catch ex As Exception
                            End Try
                        End With

                    ' LOGIN_UTENTE and NOME_UTENTE are separate fields and separate layout
                    ' entries. Showing one does not bring in the other; each needs its own
                    ' position in ColonnaPerOrdine.
                    Case IndiceColonnaTabellaHardware.LOGIN_UTENTE        ' Colonna "LOGIN_UTENTE".
                        With ColonnaLoginUtente
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaLoginUtente)
                            Catch ex As Exception
                            End Try
                        End With

                    Case IndiceColonnaTabellaHardware.NOME_UTENTE        ' Colonna "NOME_UTENTE".
                        With ColonnaNomeUtente
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaNomeUtente)
                            Catch ex As Exception
                            End Try
                        End With

                    ' DOMINIO_WORKGROUP is a plain String column, left-aligned, with visibility
                    ' taken from the layout alone.
                    Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP        ' Colonna "DOMINIO_WORKGROUP".
                        With ColonnaDominioWorkgroup
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDominioWorkgroup)
                            Catch ex As Exception
                            End Try
                        End With

                    ' The four SISTEMA_OPERATIVO columns (name, version, service pack and
                    ' language) are all String columns with the same settings.
                    Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO        ' Colonna "NOME_SISTEMA_OPERATIVO".
                        With ColonnaNomeSistemaOperativo
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaNomeSistemaOperativo)
                            Catch ex As Exception
                            End Try
                        End With

                    ' VERSIONE_SISTEMA_OPERATIVO is text, not a number, so a version such as 10.0
                    ' is shown exactly as stored rather than reformatted by #,##0.
                    Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO        ' Colonna "VERSIONE_SISTEMA_OPERATIVO".
                        With ColonnaVersioneSistemaOperativo
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaVersioneSistemaOperativo)
                            Catch ex As Exception

                            End Try
                        End With

                    Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO        ' Colonna "SERVICE_PACK_SISTEMA_OPERATIVO".
                        With ColonnaServicePackSistemaOperativo
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaServicePackSistemaOperativo)
                            Catch ex As Exception

                            End Try
                        End With

                    Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO        ' Colonna "LINGUA_SISTEMA_OPERATIVO".
                        With ColonnaLinguaSistemaOperativo
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaLinguaSistemaOperativo)
                            Catch ex As Exception

                            End Try
                        End With

                    ' RAM is the only Int64 column. It shares the integer recipe of grouping
                    ' format and right alignment.
                    Case IndiceColonnaTabellaHardware.RAM        ' Colonna "RAM".
                        With ColonnaRAM
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            ' Int64 allows values well beyond Int32's 2147483647. With #,##0,
                            ' 8589934592 is shown as 8,589,934,592 under an English culture. This
                            ' method does not set any unit for the figure.
                            .ValueType = GetType(Int64)
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                .Format = "#,##0"
                                .Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaRAM)
                            Catch ex As Exception

                            End Try
                        End With

                    ' TIPO_CPU is free text, shown left-aligned with no format.
                    Case IndiceColonnaTabellaHardware.TIPO_CPU        ' Colonna "TIPO_CPU".
                        With ColonnaTipoCPU
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaTipoCPU)
                            Catch ex As Exception
                            End Try
                        End With

                    ' NUMERO_CPU is the only Byte column. It shares the integer recipe of grouping
                    ' format and right alignment.
                    Case IndiceColonnaTabellaHardware.NUMERO_CPU        ' Colonna "NUMERO_CPU".
                        With ColonnaNumeroCPU
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            ' Byte limits the value to 0 through 255. Since a Byte has at most
                            ' three digits, #,##0 never inserts a group separator here: 4 shows as
                            ' 4 and 255 as 255.
                            .ValueType = GetType(Byte)
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                .Format = "#,##0"
                                .Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU)
                            Catch ex As Exception

                            End Try
                        End With


                    ' The enum member VELOCITA_CPU maps to the field ColonnaVelocitàCPU; the
                    ' spellings differ in the accent only.
                    Case IndiceColonnaTabellaHardware.VELOCITA_CPU        ' Colonna "VELOCITA_CPU".
                        With ColonnaVelocitàCPU
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            ' Int16 again, so values up to 32767 fit; 3200 is displayed as 3,200
                            ' under an English culture.
                            .ValueType = GetType(Int16)
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                .Format = "#,##0"
                                .Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU)
                            Catch ex As Exception

                            End Try
                        End With

                    ' DEPRECATO_INDIRIZZO_MAC maps to ColonnaIndirizzoMAC and is configured as
                    ' ordinary String text. Like any other member, it is built whenever the layout
                    ' lists it.
                    Case IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC
                        With ColonnaIndirizzoMAC
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaIndirizzoMAC)
                            Catch ex As Exception

                            End Try
                        End With

                    ' DEPRECATO_INDIRIZZO_IPV4 maps to ColonnaIndirizzoIPv4 with the same String
                    ' settings as the MAC column.
                    Case IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4
                        With ColonnaIndirizzoIPv4
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaIndirizzoIPv4)
                            Catch ex As Exception

                            End Try
                        End With

                    ' MATRICOLA is kept as text, so letters and leading zeros in the value are
                    ' shown as stored.
                    Case IndiceColonnaTabellaHardware.MATRICOLA        ' Colonna "MATRICOLA".
                        With ColonnaMatricola
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaMatricola)
                            Catch ex As Exception

                            End Try
                        End With

                    ' SERIAL_NUMBER is likewise String, so no numeric formatting can alter its
                    ' value.
                    Case IndiceColonnaTabellaHardware.SERIAL_NUMBER        ' Colonna "SERIAL_NUMBER".
                        With ColonnaSerialNumber
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaSerialNumber)
                            Catch ex As Exception

                            End Try
                        End With

                    ' VERSIONE_BIOS is text like the operating-system version, shown as stored.
                    Case IndiceColonnaTabellaHardware.VERSIONE_BIOS        ' Colonna "VERSIONE_BIOS".
                        With ColonnaVersioneBIOS
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaVersioneBIOS)
                            Catch ex As Exception

                            End Try
                        End With

                    ' DATA_BIOS follows the shared date recipe of DateTime type,
                    ' FormatoDataOraBreve and right alignment.
                    Case IndiceColonnaTabellaHardware.DATA_BIOS       ' Colonna "DATA_BIOS".
                        With ColonnaDataBIOS
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = Date.Now.GetType
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                .Format = ChiaviRegistro_public.FormatoDataOraBreve
                                .Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDataBIOS)
                            Catch ex As Exception

                            End Try
                        End With

                    ' PASSWORD_BIOS is configured as an ordinary String column. Its display
                    ' follows SwMostraColonna like any other column, and this method applies no
                    ' special handling to the value.
                    Case IndiceColonnaTabellaHardware.PASSWORD_BIOS        ' Colonna "PASSWORD_BIOS".
                        With ColonnaPasswordBIOS
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaPasswordBIOS)
                            Catch ex As Exception

                            End Try
                        End With

                    ' LOGIN_OPERATORE_MODIFICA is a plain String column, configured like the other
                    ' login columns.
                    Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA        ' Colonna "LOGIN_OPERATORE_MODIFICA".
                        With ColonnaLoginOperatoreModifica
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica)
                            Catch ex As Exception

                            End Try
                        End With

                    ' DATA_MODIFICA is the last date column and uses the same recipe as the
                    ' others.
                    Case IndiceColonnaTabellaHardware.DATA_MODIFICA      ' Colonna "DATA_MODIFICA".
                        With ColonnaDataModifica
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = Date.Now.GetType
                            With .DefaultCellStyle
                                .Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                                .Format = ChiaviRegistro_public.FormatoDataOraBreve
                                .Alignment = DataGridViewContentAlignment.MiddleRight
                            End With
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaDataModifica)
                            Catch ex As Exception

                            End Try
                        End With

                    ' NOTE is the last Case. A layout entry whose IndiceColonna matches none of
                    ' the members in this Select falls through without adding anything.
                    Case IndiceColonnaTabellaHardware.NOTE        ' Colonna "NOTE".
                        With ColonnaNote
                            .Tag = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).IntestazioneColonna
                            .Name = UCase(TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).NomeColonna)
                            .Visible = TabellaHardwareInterno.ColonnaPerOrdine(iCapogruppo).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            ' Once the last position has been processed, the grid holds one column
                            ' for each distinct recognised IndiceColonna in the layout, in layout
                            ' order, shown or hidden as decided above.
                            Try
                                GrigliaDatiVB.Columns.Add(ColonnaNote)
                            Catch ex As Exception

                            End Try
                        End With

                End Select
            End If

        Next iCapogruppo

    End Sub

#End Region


End Class
