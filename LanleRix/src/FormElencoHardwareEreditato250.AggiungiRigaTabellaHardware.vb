' Adds one row to the hardware list grid and fills it from the hardware record already loaded into
' the form's fields. The new row's Tag gets a pointer built from the organization and hardware
' GUIDs. Each column that TabellaHardwareInterno marks as shown is then found by its uppercased
' name and filled. Lookup columns ask FunzioniTabelle for a description: they turn black with the
' normal icon on success and red with a forbidden icon on failure, and location columns switch to
' a bold Carico or Scarico label in the system area. Plain columns copy a field, date columns
' holding DATA_DUMMY stay empty, and the grid resizes its columns when the new row lands in view.
Imports LanleRix.ModuloNuovoHardware
Imports LanleRix.ModuloSintassiHeader
Imports LanleRix.ModuloGestioneStringaHardware
Imports Microsoft.Win32
Imports LanleRix.ModuloMain
Imports LanleRix.ModuloRegistry
Imports LanleRix.Inventario
Imports LanleRix.Alias
Imports LanleRix.Registro
Imports LanleRix.Esportazione
Imports LanleRix.Posta
Imports LanleRix.Procedure
Imports LanleRix.RALBETO
Imports LanleRix.ModuliComuni
Imports LanleRix.WakeOnLAN
Imports LanleRix.Excel
Imports LanleRix.ModuloFunzioniProtocolli
Imports LanleRix.Utility
Imports LanleRix.Licenze
Imports LanleRix.RunningTime

Partial Public Class FormElencoHardwareEreditato250
    Inherits FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Appends one row for the hardware whose data the form's fields already hold. The SID fields,
    ''' descriptions, dates and inventory values are read here but never assigned, so the caller
    ''' must load them for this hardware before calling. The grid must also already have a column
    ''' for each shown entry of TabellaHardwareInterno. Nothing is returned; the result is the new
    ''' row itself. When SwRichiestaChiusuraForm is set, the method returns before Rows.Add, so a
    ''' call made while the form is closing leaves the grid unchanged.
    ''' </summary>
    Public Sub AggiungiRigaTabellaHardware(ByVal Organizzazione As Guid, _
                                           ByVal Hardware As Guid)
        ' Holds the organization/hardware pair that identifies the row; one is created per call
        ' and it ends up on the row's Tag, not in any cell.
        Dim PuntatoreOggettoHardware As StoredProcedures.PuntatoreOggettoHardware
        Dim SwMostraIconaContenitore As Boolean = False
        '________________________________________________________________
        Dim GestoreRigaTabella As DataGridViewRow
        ' Used for the columns that take only a value. These are reached through the base
        ' DataGridViewCell type, so no conversion is involved and any cell type in those columns
        ' accepts the assignment to Value.
        Dim CellaCorrente As DataGridViewCell
        ' Used for the columns that show an icon beside text. GrigliaDatiVB.Item returns a plain
        ' DataGridViewCell, and assigning it to this variable converts it at run time. Every
        ' column filled through this variable must therefore hold cells of this image-and-text
        ' type, or the assignment throws InvalidCastException before the cell is touched.
        Dim CellaCorrenteTestoImmagine As ImageControls.DataGridViewImageAndTextCell
        ' Index returned by Rows.Add. Every cell lookup below pairs a column index with this row
        ' index, so all assignments land on the row just added, even if other rows exist below or
        ' above it.
        Dim IndiceNuovaRiga As Integer
        '--------------------------------------------------------------------------------------------------------------
        If SwRichiestaChiusuraForm Then Exit Sub 'Sep 1
        '______________________________________________________________________________________________________________
        IndiceNuovaRiga = GrigliaDatiVB.Rows.Add()
        ' Rows.Add with no arguments appended an empty row and returned its index; this keeps a
        ' handle on that row. The closing check sits before the Add, so no blank row is created
        ' when the form is closing. Cells of hidden columns, and cells skipped because their date
        ' equals DATA_DUMMY, stay as Add created them.
        GestoreRigaTabella = GrigliaDatiVB.Rows(IndiceNuovaRiga)
        '_______________________________________________________________________________________________________
        ' coppia (puntatore tabella hardware <-> REM, 4 Luglio 2009)
        '__________________________________________________________________________
        PuntatoreOggettoHardware = New StoredProcedures.PuntatoreOggettoHardware(Organizzazione, Hardware)
        ' The two method parameters are used only here. The pointer built from them goes on the
        ' row's Tag, while every value displayed in the row comes from the form's fields. If the
        ' fields were loaded for a different hardware than the parameters name, the row would show
        ' one item while its Tag identifies another.
        GestoreRigaTabella.Tag = PuntatoreOggettoHardware
        '--------------------------------------------------------------------------------------------------------------
        ' Organizzazione
        '__________________________________________________________________________
        '------------------------------------------------------------------------------------------
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
            ' Lookup pattern repeated for every column below. The column name stored in
            ' TabellaHardwareInterno is uppercased with UCase and used to find the grid column;
            ' that column's Index together with IndiceNuovaRiga then selects the cell. The lookup
            ' therefore depends on the grid holding a column under exactly that uppercased name,
            ' and a shown column whose name does not match fails at this point.
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)

            ' The organization cell gets a fixed icon and no colour or font change. Unlike the
            ' columns below, it has no lookup that could fail, so there is no red text and no
            ' forbidden-icon variant here.
            CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
            ' Text comes from the DescrizioneOrganizzazione field, not from the Organizzazione
            ' parameter. The caller must therefore have loaded the description that matches the
            ' organization placed in the Tag.
            CellaCorrenteTestoImmagine.Testo = DescrizioneOrganizzazione
        End If
        '____________________________________________________________________________________________________________________
        ' Área
        '------------------------------------------------------------------------------------------
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).SwMostraColonna Then
            ' The six location columns (area, site, building, floor, room, workstation) share a
            ' three-way rule, and each decides it on SIDArea. If SIDArea differs from
            ' GUID_SISTEMA, the real description is looked up. If it equals GUID_SISTEMA, the cell
            ' shows a bold label instead: Carico in green when SIDPostazione equals
            ' GUID_POSTAZIONE_CARICO, Scarico in red otherwise. The GUIDs are compared through
            ' their ToString forms, which for Guid values matches comparing the values.
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_AREA). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                ' Declared inside the branch, so the variable is set up fresh on every pass and
                ' cannot carry an earlier row's text into this one.
                Dim DescrizioneArea As String = ""
                ' The area lookup is keyed by organization and area. Its Boolean result only picks
                ' the colour and icon; the text assigned afterwards is whatever DescrizioneArea
                ' holds after the call, whichever way it went. Server name, database name and
                ' connection timeout are passed on each call, so every shown lookup column adds
                ' one FunzioniTabelle call per row added.
                If FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizioneArea, _
                                                SIDOrganizzazione, SIDArea) Then
                    ' Successful lookup: black text and the normal area icon. The colour is set
                    ' explicitly rather than left to the default, so both outcomes leave the cell
                    ' in a defined state.
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA)
                Else
                    ' Failed lookup: red text with the forbidden-area icon. The text assignment
                    ' below still runs, so the cell is not cleared; what appears depends on what
                    ' the lookup left in DescrizioneArea.
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                    CellaCorrenteTestoImmagine.Immagine = _
                                               Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                End If
                '__________________________________________________________________________
                ' Imposti il testo da presentare in colonna e il font da usare
                '__________________________________________________________________________
                CellaCorrenteTestoImmagine.Testo = DescrizioneArea
                'Descrizione
                CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                        GrigliaDatiVB.Font, _
                                        GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                'Origine della riga:
            ElseIf SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                'Carico
                CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                ' System area with the load workstation. The label comes from My.Resources.Carico,
                ' so its wording follows the application's resources rather than any database
                ' value.
                CellaCorrenteTestoImmagine.Testo = My.Resources.Carico
                ' The font is the grid's font with Bold added through Or, so any other style the
                ' grid font already has, such as italic, is kept. The lookup branch uses Or
                ' FontStyle.Regular, which is zero and so leaves the grid's style exactly as it
                ' is.
                CellaCorrenteTestoImmagine.Style.Font = New Font( _
                            GrigliaDatiVB.Font, _
                            GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                ' Green with bold marks Carico, setting it apart from both the black lookup text
                ' and the red Scarico label.
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Green
            Else
                '  Scarico
                CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                ' Any workstation other than GUID_POSTAZIONE_CARICO falls here while the area is
                ' the system area. For example, SIDArea equal to GUID_SISTEMA with SIDPostazione
                ' set to any other GUID gives Scarico with the unload icon.
                CellaCorrenteTestoImmagine.Testo = My.Resources.Scarico
                CellaCorrenteTestoImmagine.Style.Font = New Font( _
                            GrigliaDatiVB.Font, _
                            GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                ' Scarico and a failed lookup are both red. They differ in font weight (bold here,
                ' the grid's own style after a failed lookup) and in icon, which is how the two
                ' cases can be told apart on screen.
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
            End If
        End If
        '____________________________________________________________________________________________________________________
        ' Colonna 'SITO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            'IDEM -- Colonna 'SITO'
            '-----------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_SITO). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                ' Same three-way rule as the area column. The decision still tests SIDArea, not
                ' SIDSito, so a system area turns the site cell into the Carico/Scarico label
                ' whatever site is loaded.
                Dim DescrizioneSito As String = ""
                ' The site lookup is keyed by organization, area and site, one level deeper than
                ' the area lookup. Each lower location column appends its own key to this chain,
                ' so the argument order has to stay in step across these calls.
                If FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizioneSito, _
                                                SIDOrganizzazione, SIDArea, SIDSito) Then
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO)
                Else
                    ' Failed site lookup: red text with IMMAGINE_SITO_VIETATO, the site
                    ' counterpart of the forbidden-area icon.
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                    CellaCorrenteTestoImmagine.Immagine = _
                                                   Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                End If
                '__________________________________________________________________________
                ' Imposti il testo da presentare in colonna e il font da usare
                '__________________________________________________________________________
                CellaCorrenteTestoImmagine.Testo = DescrizioneSito
                'Descrizione
                CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                        GrigliaDatiVB.Font, _
                                        GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            Else
                ' Here the system-area case is written as a nested If, but it resolves exactly as
                ' in the area column. Worked trace: SIDArea = GUID_SISTEMA and SIDPostazione =
                ' GUID_POSTAZIONE_CARICO make the area, site, building, floor, room and
                ' workstation cells all read Carico in bold green, without calling FunzioniTabelle
                ' for any of them.
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    CellaCorrenteTestoImmagine.Testo = My.Resources.Carico
                    CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                GrigliaDatiVB.Font, _
                                GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Green
                Else
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaCorrenteTestoImmagine.Testo = My.Resources.Scarico
                    CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                GrigliaDatiVB.Font, _
                                GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                End If
            End If
        End If  ' colonna 'SITO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'EDIFICIO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            'IDEM -- Colonna 'EDIFICIO'
            '-----------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                Dim DescrizioneBuilding As String = ""
                ' Building lookup keys: organization, area, site and building. The area and site
                ' keys come from the same fields the two columns above used, so the building is
                ' resolved under them.
                If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizioneBuilding, _
                                                SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding) Then
                    ' Successful building lookup: black text and IMMAGINE_BUILDING.
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING)
                Else
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                    CellaCorrenteTestoImmagine.Immagine = _
                                     Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                End If
                '__________________________________________________________________________
                ' Imposti il testo da presentare in colonna e il font da usare
                '__________________________________________________________________________
                CellaCorrenteTestoImmagine.Testo = DescrizioneBuilding
                'Descrizione
                CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                        GrigliaDatiVB.Font, _
                                        GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            Else
                ' System-area case for the building column, with the same outcome as for area and
                ' site: bold green Carico for the load workstation, bold red Scarico for any
                ' other.
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    CellaCorrenteTestoImmagine.Testo = My.Resources.Carico
                    CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                GrigliaDatiVB.Font, _
                                GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Green
                Else
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaCorrenteTestoImmagine.Testo = My.Resources.Scarico
                    CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                GrigliaDatiVB.Font, _
                                GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                End If
            End If
        End If  'Colonna 'EDIFICIO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'PIANO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                Dim DescrizionePiano As String = ""
                ' Floor lookup adds SIDPiano to the chain, five keys in all, from organization
                ' down to floor.
                If FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizionePiano, _
                                                SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano) Then
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO)
                Else
                    ' Failed floor lookup: red text with IMMAGINE_PIANO_VIETATO; the description
                    ' text is still written below.
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                    CellaCorrenteTestoImmagine.Immagine = _
                                    Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                End If
                '__________________________________________________________________________
                ' Imposti il testo da presentare in colonna e il font da usare
                '__________________________________________________________________________
                CellaCorrenteTestoImmagine.Testo = DescrizionePiano
                'Descrizione
                CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                        GrigliaDatiVB.Font, _
                                        GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            Else
                ' System-area case for the floor column, tested on SIDPostazione as in the columns
                ' above.
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    CellaCorrenteTestoImmagine.Testo = My.Resources.Carico
                    CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                GrigliaDatiVB.Font, _
                                GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Green
                Else
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaCorrenteTestoImmagine.Testo = My.Resources.Scarico
                    CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                GrigliaDatiVB.Font, _
                                GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                End If
            End If
        End If ' 'colonna PIANO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'STANZA'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            '----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                Dim DescrizioneRoom As String = ""
                ' Room lookup is the deepest location lookup, with six keys from organization down
                ' to room. It needs every location field loaded, since each one is passed.
                If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizioneRoom, _
                                                SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom) Then
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM)
                Else
                    ' Failed room lookup: red text with IMMAGINE_ROOM_VIETATA.
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                    CellaCorrenteTestoImmagine.Immagine = _
                            Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                End If
                '__________________________________________________________________________
                ' Imposti il testo da presentare in colonna e il font da usare
                '__________________________________________________________________________
                CellaCorrenteTestoImmagine.Testo = DescrizioneRoom
                'Descrizione
                CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                        GrigliaDatiVB.Font, _
                                        GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            Else
                ' System-area case for the room column; the label and its colour follow
                ' SIDPostazione alone.
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    CellaCorrenteTestoImmagine.Testo = My.Resources.Carico
                    CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                GrigliaDatiVB.Font, _
                                GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Green
                Else
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaCorrenteTestoImmagine.Testo = My.Resources.Scarico
                    CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                GrigliaDatiVB.Font, _
                                GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                End If
            End If
        End If  'Colonna 'STANZA'
        '____________________________________________________________________________________________________________________
        ' Colonna 'POSTAZIONE'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            '-----------------------------------------------------------------------------------------
            '_____________________________________________________________________________________________________
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti il testo da presentare in colonna 
            ' Imposti i colori dei testi
            '__________________________________________________________________________
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                Dim DescrizionePostazione As String = ""
                ' The workstation lookup is the 250 variant and takes only organization and
                ' workstation, not the area-to-room chain. Its result does not depend on SIDSito,
                ' SIDBuilding, SIDPiano or SIDRoom; SIDArea still decides whether the lookup
                ' happens at all.
                If FunzioniTabelle.LeggiDescrizionePostazione250(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizionePostazione, _
                                                SIDOrganizzazione, SIDPostazione) Then
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                    If Not SwMostraIconaContenitore Then
                        CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                    Else
                        CellaCorrenteTestoImmagine.Immagine = _
                                Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                    End If
                Else
                    ' Failed workstation lookup: red text and the forbidden-workstation icon, with
                    ' no container variant on this path.
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                    CellaCorrenteTestoImmagine.Immagine = _
                         Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
                CellaCorrenteTestoImmagine.Testo = DescrizionePostazione
                '_______________________________________________________________________________________________
                'Descrizione
                CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                        GrigliaDatiVB.Font, _
                                        GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            Else
                ' La postazione è di {LANLERIX/CARICO}:
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    ' In the system area the workstation column shows the Carico/Scarico label
                    ' rather than a workstation name. The load workstation is recognised only by
                    ' comparing SIDPostazione with GUID_POSTAZIONE_CARICO.
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    CellaCorrenteTestoImmagine.Testo = My.Resources.Carico
                    CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                GrigliaDatiVB.Font, _
                                GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Green
                Else
                    CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    CellaCorrenteTestoImmagine.Testo = My.Resources.Scarico
                    CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                GrigliaDatiVB.Font, _
                                GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                End If
            End If
        End If  'Colonna 'POSTAZIONE'
        '____________________________________________________________________________________________________________________
        ' Colonna 'Hardware ESTESA' (solo per apparati non contenitori).
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' IDEM -- Colonna 'Hardware ESTESa' (solo per apparati non contenitori).
            '-----------------------------------------------------------------------------------------------------------
            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, _
                                              SIDOrganizzazione, _
                                              SIDHardware)
            ' The extended description is produced by the Icone_internal call just above, before
            ' the cell is even located, and is keyed by SIDHardware from the form's fields rather
            ' than by the Hardware parameter. The text is then read back from
            ' Icone_internal.StringaHardwareCorrente instead of being returned. The generating
            ' call must therefore stay before that read.
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                        GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                         IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA). _
                                          NomeColonna)).Index, _
                                        IndiceNuovaRiga)
            '-----------------------------------------------------------------------------------------------------------
            ' (09 Marzo 2005)
            '-----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine.Immagine = _
                Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, _
                                                               SIDOrganizzazione, SIDTipoHardware))
            ' This column gets no colour or font assignment, so it keeps the style the grid gives
            ' it. Its icon is the dynamic one for the hardware type, taken from
            ' CodiceIconaDinamicaPerSIDTipoHardware, not a fixed constant.
            CellaCorrenteTestoImmagine.Testo = Icone_internal.StringaHardwareCorrente
        End If  'Colonna 'Hardware ESTESA' (solo per apparati non contenitori).
        '____________________________________________________________________________________________________________________
        ' Colonna 'TIPO HARDWARE'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            '------------------------------------------------------------------------------------------------------
            ' IDEM -- Colonna 'TIPO HARDWARE'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            Dim DescrizioneTipoHardware As String = ""
            ' The hardware-type, producer and model columns are not gated by SIDArea; they are
            ' looked up whatever the location. The keys here are organization and hardware type.
            ' On success the icon comes from CodiceIconaDinamicaPerSIDTipoHardware with the same
            ' arguments as the extended column, so with these columns shown that call can run up
            ' to four times per row.
            If FunzioniTabelle.LeggiDescrizioneTipoHardware(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizioneTipoHardware, _
                                                SIDOrganizzazione, SIDTipoHardware) Then
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                CellaCorrenteTestoImmagine.Immagine = _
                    Icone_internal.ImageListDinamica.Images( _
                             Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, _
                                                   SIDOrganizzazione, SIDTipoHardware))
            Else
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                ' On failure the generic IMMAGINE_ICONA_IGNOTO_VIETATO is used instead of a type
                ' icon. The description is still written below, in red.
                CellaCorrenteTestoImmagine.Immagine = _
                          Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
            '__________________________________________________________________________
            ' Imposti il testo da presentare in colonna e il font da usare
            '__________________________________________________________________________
            CellaCorrenteTestoImmagine.Testo = DescrizioneTipoHardware
            'Descrizione
            CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                    GrigliaDatiVB.Font, _
                                    GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If  ' colonna 'tipo HARDWARE'
        '____________________________________________________________________________________________________________________
        ' Colonna 'ISTANZIA_TIPO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            '------------------------------------------------------------------------------------------------------------
            ' IDEM -- Colonna 'ISTANZIA_TIPO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            Dim DescrizioneProduttoreHardware As String = ""
            ' Producer lookup keys: organization, hardware type and producer. On success the icon
            ' is still the one for the hardware type; no producer-specific icon is used.
            If FunzioniTabelle.LeggiDescrizioneProduttoreHardware(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizioneProduttoreHardware, _
                                                SIDOrganizzazione, SIDTipoHardware, _
                                                SIDProduttoreHardware) Then
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                CellaCorrenteTestoImmagine.Immagine = _
                    Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware))
            Else
                ' Failed producer lookup: red text and the same unknown-forbidden icon as a failed
                ' type lookup.
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                CellaCorrenteTestoImmagine.Immagine = _
                    Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
            '__________________________________________________________________________
            ' Imposti il testo da presentare in colonna e il font da usare
            '__________________________________________________________________________
            CellaCorrenteTestoImmagine.Testo = DescrizioneProduttoreHardware
            'Descrizione
            CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                    GrigliaDatiVB.Font, _
                                    GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If  'Colonna 'ISTANZIA_TIPO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'ISTANZIA_MODELLO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' IDEM -- Colonna 'ISTANZIA_TIPO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE). _
                                                             NomeColonna)).Index, _
                                                                 IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            Dim DescrizioneModelloHardware As String = ""
            ' Model lookup keys: organization, type, producer and model, the type chain extended
            ' by one level. As with the producer column, success shows the type icon and failure
            ' the unknown-forbidden icon.
            If FunzioniTabelle.LeggiDescrizioneModelloHardware(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizioneModelloHardware, _
                                                SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, _
                                                SIDModelloHardware) Then
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                CellaCorrenteTestoImmagine.Immagine = _
                    Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware))
            Else
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                CellaCorrenteTestoImmagine.Immagine = _
                     Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
            '__________________________________________________________________________
            ' Imposti il testo da presentare in colonna e il font da usare
            '__________________________________________________________________________
            CellaCorrenteTestoImmagine.Testo = DescrizioneModelloHardware
            'Descrizione
            CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                    GrigliaDatiVB.Font, _
                                    GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If  'Colonna 'ISTANZIA_TIPO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'CENTRO_COSTO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' IDEM -- Colonna 'ISTANZIA_TIPO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO). _
                                                             NomeColonna)).Index, _
                                                          IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            Dim DescrizioneCentroCosto As String = ""
            ' Cost centre lookup, keyed by organization and SIDCentroCosto, with its own icon
            ' pair. Like the hardware columns, it does not depend on SIDArea.
            If FunzioniTabelle.LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizioneCentroCosto, _
                                                SIDOrganizzazione, SIDCentroCosto) Then
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO)
            Else
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                CellaCorrenteTestoImmagine.Immagine = _
                             Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
            End If
            '__________________________________________________________________________
            ' Imposti il testo da presentare in colonna e il font da usare
            '__________________________________________________________________________
            CellaCorrenteTestoImmagine.Testo = DescrizioneCentroCosto
            'Descrizione
            CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                    GrigliaDatiVB.Font, _
                                    GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If  'Colonna 'ISTANZIA_TIPO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'CENTRO SUB COSTO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' IDEM -- Colonna 'ISTANZIA_TIPO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO). _
                                                             NomeColonna)).Index, _
                                                          IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            Dim DescrizioneCentroSubCosto As String = ""
            ' Sub cost centre lookup takes both the cost centre and the sub cost centre keys, so
            ' the sub centre is resolved under its parent centre.
            If FunzioniTabelle.LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizioneCentroSubCosto, _
                                                SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto) Then
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
            Else
                ' Failed sub cost centre lookup: red text with IMMAGINE_CENTROSUBCOSTO_VIETATO.
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                CellaCorrenteTestoImmagine.Immagine = _
                          Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
            End If
            '__________________________________________________________________________
            ' Imposti il testo da presentare in colonna e il font da usare
            '__________________________________________________________________________
            CellaCorrenteTestoImmagine.Testo = DescrizioneCentroSubCosto
            'Descrizione
            CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                    GrigliaDatiVB.Font, _
                                    GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If  '  'Colonna 'CENTRO SUB COSTO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'CENTRO SUB SUB COSTO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' IDEM -- Colonna 'ISTANZIA_TIPO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO). _
                                                             NomeColonna)).Index, _
                                                          IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            Dim DescrizioneCentroSubSubCosto As String = ""
            ' Third level of the cost centre chain: organization plus all three cost-centre keys,
            ' in parent-to-child order.
            If FunzioniTabelle.LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDataBase_internal, _
                                                 ConnectionTimeOut_internal, DescrizioneCentroSubSubCosto, _
                                                 SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, _
                                               SIDCentroSubSubCosto) Then
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                CellaCorrenteTestoImmagine.Immagine = _
                    Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
            Else
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                CellaCorrenteTestoImmagine.Immagine = _
                            Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
            End If
            '__________________________________________________________________________
            ' Imposti il testo da presentare in colonna e il font da usare
            '__________________________________________________________________________
            CellaCorrenteTestoImmagine.Testo = DescrizioneCentroSubSubCosto
            'Descrizione
            CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                    GrigliaDatiVB.Font, _
                                    GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If  '  'Colonna 'CENTRO SUB SUB COSTO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'CONTRATTO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            '-----------------------------------------------------------------------------------------------------------
            ' IDEM -- Colonna 'ISTANZIA_TIPO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            Dim DescrizioneContratto As String = ""
            ' Contract lookup uses the 250 variant and is keyed by organization and contract.
            If FunzioniTabelle.LeggiDescrizioneContratto250(NomeServer_internal, NomeDataBase_internal, _
                                                   ConnectionTimeOut_internal, DescrizioneContratto, _
                                                    SIDOrganizzazione, SIDContratto) Then
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
            Else
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                CellaCorrenteTestoImmagine.Immagine = _
                            Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
            End If
            '__________________________________________________________________________
            ' Imposti il testo da presentare in colonna e il font da usare
            '__________________________________________________________________________
            CellaCorrenteTestoImmagine.Testo = DescrizioneContratto
            'Descrizione
            CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                    GrigliaDatiVB.Font, _
                                    GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If  'CONTRATTO
        '____________________________________________________________________________________________________________________
        ' Colonna 'PRIORITA'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            '-----------------------------------------------------------------------------------------------------------
            ' IDEM -- Colonna 'ISTANZIA_TIPO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            Dim DescrizionePriorità As String = ""
            ' Priority lookup is keyed by contract as well as priority, so the text shown depends
            ' on SIDContratto being loaded for this hardware too.
            If FunzioniTabelle.LeggiDescrizionePriorità250(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizionePriorità, _
                                                SIDOrganizzazione, SIDContratto, SIDPriorità) Then
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
            Else
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                CellaCorrenteTestoImmagine.Immagine = _
                    Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
            End If
            '__________________________________________________________________________
            ' Imposti il testo da presentare in colonna e il font da usare
            '__________________________________________________________________________
            CellaCorrenteTestoImmagine.Testo = DescrizionePriorità
            'Descrizione
            CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                    GrigliaDatiVB.Font, _
                                    GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If  ' COLONNA 'PRIORITA'
        '____________________________________________________________________________________________________________________
        ' Colonna 'COPERTURA'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            '-----------------------------------------------------------------------------------------------------------
            ' IDEM -- Colonna 'COPERTURA'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            Dim DescrizioneCopertura As String = ""
            ' Coverage is looked up like priority, under organization and contract, and shows
            ' black or red with the coverage icons.
            If FunzioniTabelle.LeggiDescrizioneCopertura250(NomeServer_internal, NomeDataBase_internal, _
                                                 ConnectionTimeOut_internal, DescrizioneCopertura, _
                                                 SIDOrganizzazione, SIDContratto, SIDCopertura) Then
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
            Else
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                CellaCorrenteTestoImmagine.Immagine = _
                    Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
            End If
            '__________________________________________________________________________
            ' Imposti il testo da presentare in colonna e il font da usare
            '__________________________________________________________________________
            CellaCorrenteTestoImmagine.Testo = DescrizioneCopertura
            'Descrizione
            CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                    GrigliaDatiVB.Font, _
                                    GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If  'COPERTURA
        '____________________________________________________________________________________________________________________
        ' Colonna 'FORNITORE ACQUISTO '
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            '-----------------------------------------------------------------------------------------------------------
            ' IDEM -- Colonna 'FORNITORE ACQUISTO '
            '----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            Dim DescrizioneFornitore As String = ""
            ' Purchase supplier lookup, keyed by organization and supplier, coloured and iconed
            ' like the other lookups.
            If FunzioniTabelle.LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, DescrizioneFornitore, _
                                                SIDOrganizzazione, SIDFornitore) Then
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
            Else
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                CellaCorrenteTestoImmagine.Immagine = _
                    Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
            End If
            '__________________________________________________________________________
            ' Imposti il testo da presentare in colonna e il font da usare
            '__________________________________________________________________________
            CellaCorrenteTestoImmagine.Testo = DescrizioneFornitore
            'Descrizione
            CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                    GrigliaDatiVB.Font, _
                                    GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If  ' colonna 'FORNITORE ACQUISTO '
        '____________________________________________________________________________________________________________________
        ' Colonna 'GRUPPO DI SUPPORTO '
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            '-----------------------------------------------------------------------------------------------------------
            ' IDEM -- Colonna 'GRUPPO DI SUPPORTO '
            '----------------------------------------------------------------------------------------------------------
            CellaCorrenteTestoImmagine = GrigliaDatiVB.Item( _
                                                           GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                            IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO). _
                                                             NomeColonna)).Index, _
                                                           IndiceNuovaRiga)
            '__________________________________________________________________________
            ' Imposti i colori dei testi presenti in colonna
            '__________________________________________________________________________
            Dim DescrizioneGruppoSupporto As String = ""
            ' Support group lookup, 250 variant, keyed by organization and support group. It is
            ' the last column that shows an icon.
            If FunzioniTabelle.LeggiDescrizioneGruppoSupporto250(NomeServer_internal, NomeDataBase_internal, _
                                          ConnectionTimeOut_internal, DescrizioneGruppoSupporto, _
                                          SIDOrganizzazione, SIDGruppoSupporto) Then
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Black
                CellaCorrenteTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
            Else
                CellaCorrenteTestoImmagine.Style.ForeColor = Color.Red
                CellaCorrenteTestoImmagine.Immagine = _
                    Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
            End If
            '__________________________________________________________________________
            ' Imposti il testo da presentare in colonna e il font da usare
            '__________________________________________________________________________
            CellaCorrenteTestoImmagine.Testo = DescrizioneGruppoSupporto
            'Descrizione
            CellaCorrenteTestoImmagine.Style.Font = New Font( _
                                    GrigliaDatiVB.Font, _
                                    GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        End If  'GRUPPO DI SUPPORTO '
        '____________________________________________________________________________________________________________________
        ' Colonna 'NUMERO_BOLLA'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_BOLLA).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            'ok!
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'NUMERO_BOLLA'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.NUMERO_BOLLA). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' From here on the columns are plain values. Each field is stored in the cell's Value
            ' through the base DataGridViewCell type, with no icon and no colour or font change,
            ' except the expiry column. The notes column is the one that passes its field through
            ' NormalizzaCampoFreeText before storing.
            CellaCorrente.Value = NumeroBolla
        End If  'Colonna 'NUMERO_BOLLA'
        '____________________________________________________________________________________________________________________
        ' Colonna 'DATA_BOLLA'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BOLLA).SwMostraColonna AndAlso _
                    DataBolla <> DATA_DUMMY Then
            '_____________________________________________________________________________________________________
            ' ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'DATA_BOLLA'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.DATA_BOLLA). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Date columns are filled only when the date differs from DATA_DUMMY. A date equal to
            ' that value leaves the cell as Rows.Add created it, so the row shows an empty cell
            ' rather than the DATA_DUMMY date. The test is joined to the visibility flag with
            ' AndAlso.
            CellaCorrente.Value = DataBolla
        End If  'Colonna 'DATA_BOLLA'
        '____________________________________________________________________________________________________________________
        ' Colonna 'DATA_DECORRENZA_GARANZIA'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA).SwMostraColonna AndAlso _
                            DataDecorrenzaGaranzia <> DATA_DUMMY Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'DATA_DECORRENZA_GARANZIA'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Warranty start date, skipped when it equals DATA_DUMMY, like the other dates.
            CellaCorrente.Value = DataDecorrenzaGaranzia
        End If ' Colonna 'DATA_DECORRENZA_GARANZIA'
        '____________________________________________________________________________________________________________________
        ' Colonna 'DURATA_GARANZIA' 20060221
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' Colonna 'DURATA_GARANZIA' 20060221
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' The duration in months has no DATA_DUMMY-style test, so it is copied as it stands,
            ' zero included.
            CellaCorrente.Value = DurataGaranziaMesi
        End If  'Colonna 'DURATA_GARANZIA' 20060221
        '____________________________________________________________________________________________________________________
        ' Colonna 'DATA_SCADENZA_GARANZIA'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA).SwMostraColonna AndAlso _
                 DataDecorrenzaGaranzia <> DATA_DUMMY Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'DATA_SCADENZA_GARANZIA'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' The expiry cell is filled only when the warranty start date, DataDecorrenzaGaranzia,
            ' differs from DATA_DUMMY; the value written is DataScadenzaGaranzia. This is the one
            ' plain-value column whose colour and font are also set.
            CellaCorrente.Value = DataScadenzaGaranzia
            '_____________________________________________________________________________________________________
            ' marchio di rosso le date scadute !
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'DATA_SCADENZA_GARANZIA'
            '----------------------------------------------------------------------------------------------------------
            If DataScadenzaGaranzia < Date.Today Then
                'Data di scadenza garanzia passata:
                CellaCorrente.Style.ForeColor = Color.Red
                ' An expiry before today is shown red and bold. Date.Today carries no time of day:
                ' with today being the 15th, an expiry on the 14th is red, while one on the 15th
                ' is not less than today and stays black.
                CellaCorrente.Style.Font = New Font( _
                                        GrigliaDatiVB.Font, _
                                        GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            Else
                CellaCorrente.Style.ForeColor = Color.Black
                ' Not expired, expiry today included: black text and the grid's own font style.
                ' Both branches set colour and font, so the comparison alone decides the cell's
                ' look.
                CellaCorrente.Style.Font = New Font( _
                                        GrigliaDatiVB.Font, _
                                        GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
        End If  'Colonna 'DATA_SCADENZA_GARANZIA'
        '____________________________________________________________________________________________________________________
        ' Colonna 'DESCRIZIONE_HARDWARE'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok! 20050303)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'DESCRIZIONE_HARDWARE'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Free description of the hardware, copied as held in DescrizioneHardware, with no
            ' sentinel test.
            CellaCorrente.Value = DescrizioneHardware
        End If  'Colonna 'DESCRIZIONE_HARDWARE'
        '____________________________________________________________________________________________________________________
        ' Colonna 'DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna AndAlso _
                                        DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
            '_____________________________________________________________________________________________________
            ' 'DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO'
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Date of the last automatic update, left empty when it equals DATA_DUMMY.
            CellaCorrente.Value = DataUltimoAggiornamentoAutomatico
        End If  '  'colonna 'DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'ATTIVA_AGGIORNAMENTO_AUTOMATICO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'ATTIVA_AGGIORNAMENTO_AUTOMATICO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Automatic-update activation value, copied with no sentinel test; the grid displays
            ' it according to the column's cell type.
            CellaCorrente.Value = AttivaAggiornamentoAutomatico
        End If  'Colonna 'ATTIVA_AGGIORNAMENTO_AUTOMATICO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'ATTIVA_ASSISTENZA'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            '  (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'ATTIVA_ASSISTENZA'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' The assistance column is filled from AttivaAssistenzaHardware; the column key and
            ' the field name differ, so search for the field, not the key, when tracing where the
            ' value is set.
            CellaCorrente.Value = AttivaAssistenzaHardware
        End If  'Colonna 'ATTIVA_ASSISTENZA'
        '____________________________________________________________________________________________________________________
        ' Colonna 'NOME_NETBIOS'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_NETBIOS).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'NOME_NETBIOS'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.NOME_NETBIOS). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' NetBIOS name as held in NomeNetBIOS.
            CellaCorrente.Value = NomeNetBIOS
        End If  '  'colonna 'NOME_NETBIOS'
        '____________________________________________________________________________________________________________________
        ' Colonna 'DATA_ULTIMA_LOGIN'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN).SwMostraColonna AndAlso _
                DataUltimaLogin <> DATA_DUMMY Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'DATA_ULTIMA_LOGIN'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Date of the last login, skipped when it equals DATA_DUMMY.
            CellaCorrente.Value = DataUltimaLogin
        End If  '  'colonna 'DATA_ULTIMA_LOGIN'
        '____________________________________________________________________________________________________________________
        ' Colonna 'LOGIN_UTENTE'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_UTENTE).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'LOGIN_UTENTE'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.LOGIN_UTENTE). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Login of the user, copied from LoginUtente.
            CellaCorrente.Value = LoginUtente
        End If  '  'colonna 'LOGIN_UTENTE'
        '____________________________________________________________________________________________________________________
        ' Colonna 'NOME_UTENTE'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_UTENTE).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'NOME_UTENTE'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.NOME_UTENTE). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' User name, copied from NomeUtente; it is independent of the login column and can be
            ' shown without it.
            CellaCorrente.Value = NomeUtente
        End If  '  'colonna 'NOME_UTENTE'
        '____________________________________________________________________________________________________________________
        ' Colonna 'DOMINIO_WORKGROUP'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'DOMINIO_WORKGROUP'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Domain or workgroup name, copied from DominioWorkgroup.
            CellaCorrente.Value = DominioWorkgroup
        End If    'colonna 'DOMINIO_WORKGROUP'

        '____________________________________________________________________________________________________________________
        ' Colonna 'NOME_SISTEMA_OPERATIVO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'NOME_SISTEMA_OPERATIVO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' The four operating-system columns (name, version, service pack, language) are
            ' independent; each is copied only when its own column is shown.
            CellaCorrente.Value = NomeSistemaOperativo
        End If  '  'colonna 'NOME_SISTEMA_OPERATIVO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'VERSIONE_SISTEMA_OPERATIVO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'VERSIONE_SISTEMA_OPERATIVO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Operating system version from VersioneSistemaOperativo.
            CellaCorrente.Value = VersioneSistemaOperativo
        End If  '  'colonna 'VERSIONE_SISTEMA_OPERATIVO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'SERVICE_PACK_SISTEMA_OPERATIVO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            'e ok!
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'SERVICE_PACK_SISTEMA_OPERATIVO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Service pack from ServicePackSistemaOperativo.
            CellaCorrente.Value = ServicePackSistemaOperativo
        End If  'colonna 'SERVICE_PACK_SISTEMA_OPERATIVO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'LINGUA_SISTEMA_OPERATIVO'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'LINGUA_SISTEMA_OPERATIVO'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Operating system language from LinguaSistemaOperativo.
            CellaCorrente.Value = LinguaSistemaOperativo
        End If  'colonna 'LINGUA_SISTEMA_OPERATIVO'
        '____________________________________________________________________________________________________________________
        ' Colonna 'RAM'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.RAM).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'RAM'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.RAM). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' RAM copied as held; any unit or formatting comes from the field and the column, not
            ' from this method.
            CellaCorrente.Value = RAM
        End If  'Colonna 'RAM'
        '____________________________________________________________________________________________________________________
        ' Colonna 'TIPO CPU'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.TIPO_CPU).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'TIPO CPU'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.TIPO_CPU). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' CPU type from TipoCPU.
            CellaCorrente.Value = TipoCPU
        End If  'Colonna 'TIPO CPU'
        '____________________________________________________________________________________________________________________
        ' Colonna 'NUMERO CPU'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_CPU).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'NUMERO CPU'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.NUMERO_CPU). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Number of CPUs from NumeroCPU.
            CellaCorrente.Value = NumeroCPU
        End If  'Colonna 'NUMERO CPU'
        '____________________________________________________________________________________________________________________
        ' Colonna 'VELOCITA CPU'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.VELOCITA_CPU).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'VELOCITA CPU'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.VELOCITA_CPU). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' CPU speed from VelocitàCPU.
            CellaCorrente.Value = VelocitàCPU
        End If  'Colonna 'VELOCITA CPU'
        '____________________________________________________________________________________________________________________
        ' Colonna 'MAC ADDRESS'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'MAC ADDRESS'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Although the column key is named DEPRECATO_INDIRIZZO_MAC, the cell is still filled
            ' from IndirizzoMAC whenever that column is shown.
            CellaCorrente.Value = IndirizzoMAC
        End If  'Colonna 'MAC ADDRESS'
        '____________________________________________________________________________________________________________________
        ' Colonna 'IP ADDRESS'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'IP ADDRESS'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' As with the MAC column, the DEPRECATO_INDIRIZZO_IPV4 key still gets IndirizzoIPv4
            ' written when shown.
            CellaCorrente.Value = IndirizzoIPv4
        End If  'Colonna 'IP ADDRESS'
        '____________________________________________________________________________________________________________________
        ' Colonna 'MATRICOLA'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'MATRICOLA'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.MATRICOLA). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Inventory number from Matricola.
            CellaCorrente.Value = Matricola
        End If  'Colonna 'MATRICOLA'
        '____________________________________________________________________________________________________________________
        ' Colonna 'SERIAL_NUMBER'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'SERIAL_NUMBER'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.SERIAL_NUMBER). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Serial number from SerialNumber.
            CellaCorrente.Value = SerialNumber
        End If  'Colonna 'SERIAL_NUMBER'
        '____________________________________________________________________________________________________________________
        ' Colonna 'VERSIONE BIOS'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_BIOS).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            'ok!
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'VERSIONE BIOS'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.VERSIONE_BIOS). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' BIOS version from VersioneBIOS, with no sentinel test.
            CellaCorrente.Value = VersioneBIOS
        End If  'Colonna 'VERSIONE BIOS'
        '____________________________________________________________________________________________________________________
        ' Colonna 'DATA BIOS'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BIOS).SwMostraColonna AndAlso _
                                            DataBIOS <> DATA_DUMMY Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'DATA BIOS'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.DATA_BIOS). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' BIOS date, skipped when it equals DATA_DUMMY.
            CellaCorrente.Value = DataBIOS
        End If  'Colonna 'DATA BIOS'
        '____________________________________________________________________________________________________________________
        ' Colonna 'PASSWORD BIOS'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.PASSWORD_BIOS).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'PASSWORD BIOS'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.PASSWORD_BIOS). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' BIOS password value from PasswordBIOS, written under the same visibility rule as the
            ' other plain columns.
            CellaCorrente.Value = PasswordBIOS
        End If  'Colonna 'PASSWORD BIOS'
        '____________________________________________________________________________________________________________________
        ' Colonna 'LOGIN_OPERATORE_MODIFICA'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'LOGIN_OPERATORE_MODIFICA'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Login of the operator who last modified the record.
            CellaCorrente.Value = LoginOperatoreModifica
        End If  'colonna 'LOGIN_OPERATORE_MODIFICA'
        '____________________________________________________________________________________________________________________
        ' Colonna 'DATA_MODIFICA'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_MODIFICA).SwMostraColonna AndAlso _
                    DataModifica <> DATA_DUMMY Then
            '_____________________________________________________________________________________________________
            'Ok
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'DATA_MODIFICA'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.DATA_MODIFICA). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' Modification date, skipped when it equals DATA_DUMMY. Seven date columns in this
            ' method carry a DATA_DUMMY test, and the expiry column tests the start date rather
            ' than itself.
            CellaCorrente.Value = DataModifica
        End If  'Colonna 'DATA_MODIFICA'
        '____________________________________________________________________________________________________________________
        ' Colonna 'NOTE'
        '_____________________________________________________________________________________________________
        If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE).SwMostraColonna Then
            '_____________________________________________________________________________________________________
            ' (peso: M, REM, VM, AM, ok!)
            '-----------------------------------------------------------------------------------------------------------
            ' ' IDEM -- Colonna 'NOTE'
            '----------------------------------------------------------------------------------------------------------
            CellaCorrente = GrigliaDatiVB.Item( _
                                                GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno( _
                                                IndiceColonnaTabellaHardware.NOTE). _
                                                NomeColonna)).Index, _
                                                IndiceNuovaRiga)
            ' (peso: M, REM, VM, AM, ok!)
            CellaCorrente.Value = NormalizzaCampoFreeText(Note)
        End If 'Note
        '_____________________________________________________________________________________________________
        ' (peso: M, REM, VM, AM, ok!)
        '-----------------------------------------------------------------------------------------------------------
        ' Esegue l'auto-sizing della griglia se la nuova riga rientra nell'area visibile
        '----------------------------------------------------------------------------------------------------------
        If IndiceNuovaRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) _
        Then
            ' The If just above compares the new index with the first displayed row plus the count
            ' of fully displayed rows. For example, a first displayed row of 10 with 20 rows fully
            ' shown gives 30: a row at index 30 or below triggers the resize, and row 31 does not.
            ' The parameterless AutoResizeColumns fits every column to all its cells, so its cost
            ' grows with the row count. Limiting it to rows that land in view keeps a long load
            ' from resizing on every row.
            GrigliaDatiVB.AutoResizeColumns()
        End If
    End Sub

End Class
