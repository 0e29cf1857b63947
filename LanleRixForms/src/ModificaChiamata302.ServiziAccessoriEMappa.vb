' Loads and shows the details of one call in ModificaChiamata302: the grid of accessory services
' logged for the call, the warranty label and location tree for the call's hardware, and the
' weekly chart of a contract coverage. Each routine builds its own SqlConnection from
' LogiXSP_internal.StringaConnessione with NomeServer_internal and NomeDataBase_internal, and runs
' parameterised queries keyed by SIDOrganizzazione. Results go into class fields such as SIDArea,
' DescrizioneArea and SIDPostazione, which the rest of the partial class shares. CaricaMappa reads
' the hardware row first because every later query needs the SIDPostazione and location SIDs it
' yields. Failed reads raise nothing: they become ACCESSO_NEGATO texts, red labels or disabled
' controls.
Imports System.Data.SqlTypes
Imports carattere = LanleRix.Utilità.Stringhe

Imports System.Object
Imports System.Drawing


Imports LanleRix.StoredProcedures
Imports LanleRix.Grids
Imports LanleRix.Utilità
Imports LanleRix.IconeHardware

Imports DormeNix.RemoteMethods
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports DormeNix.Metadata

Partial Public Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Refills GridServiziAccessori with the accessory services recorded for the call identified by
    ''' SIDOrganizzazione, AnnoRiferimento and NumeroChiamata, one grid row per service. If the
    ''' connection cannot be opened, the grid keeps its old contents and the method only closes the
    ''' connection. If the query fails, the grid holds a single warning row instead of data.
    ''' </summary>
    Private Sub CaricaServiziAccessori()
        Dim Connessione As SqlClient.SqlConnection
        ' The connection belongs to this call alone and is closed at the end of the method
        ' whatever the outcome.
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Dim ComandoSelezione As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader

        ' OccorreTerminare marks a failed Open and ErroreInSelezione a failed query.
        ' InformazioniErrore keeps the exception message, but only the query-failure branch shows
        ' it.
        Dim ErroreInSelezione As Boolean = False
        Dim OccorreTerminare As Boolean = False
        Dim InformazioniErrore As String = ""

        Dim Comando As String = ""
        Dim IndiceGrid As Integer = 0

        Try
            Connessione.Open()
        Catch ex As Exception
            OccorreTerminare = True
            InformazioniErrore = ex.Message
        End Try
        If Not OccorreTerminare Then
            ' Clearing here, before the query runs, means a failed query also starts from an empty
            ' grid before its warning row is added.
            GridServiziAccessori.Rows.Clear()

            ' The join matches on both SIDOrganizzazione and SIDServizioAccessorio, so a
            ' description is never taken from another organisation's service with the same SID. A
            ' history row whose service is missing from ServiziAccessori is dropped by the inner
            ' join and never reaches the grid.
            Comando = "Select ServiziAccessori.SIDServizioAccessorio, ServiziAccessori.DescrizioneServizioAccessorio,"
            Comando = Comando & " StoricoChiamateServiziAccessori.ServizioAccessorioQuantità"
            Comando = Comando & " from StoricoChiamateServiziAccessori"
            Comando = Comando & " inner join ServiziAccessori"
            Comando = Comando & "   on (StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione"
            Comando = Comando & "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio)"
            Comando = Comando & " where StoricoChiamateServiziAccessori.SIDOrganizzazione = @SIDOrganizzazione"
            Comando = Comando & "   and StoricoChiamateServiziAccessori.AnnoRiferimento = @AnnoRiferimento"
            Comando = Comando & "   and StoricoChiamateServiziAccessori.NumeroChiamata = @NumeroChiamata"
            ' Sorting by description fixes the row order of the grid, since rows are appended in
            ' reader order.
            Comando = Comando & " order by DescrizioneServizioAccessorio"

            ComandoSelezione = New SqlClient.SqlCommand(Comando, Connessione)
            ' AddWithValue infers SQL types from the field values, so these three key fields must
            ' already hold the call being edited before this method runs.
            ComandoSelezione.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSelezione.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
            ComandoSelezione.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
            Try
                Reader = ComandoSelezione.ExecuteReader()
            Catch ex As Exception
                ErroreInSelezione = True
                InformazioniErrore = ex.Message
            End Try
            If Not ErroreInSelezione Then
                With Reader
                    ' When HasRows is false, the grid stays empty after the Clear above and no
                    ' placeholder row is added.
                    If .HasRows Then
                        While .Read()
                            ' Columns are read by ordinal in SELECT order. GetInt16 requires the
                            ' quantity to be a smallint, and Trim removes fixed-width padding.
                            ' After the loop, the three class fields keep the values of the last
                            ' row read.
                            SIDServizioAccessorio = .GetGuid(0)
                            DescrizioneServizioAccessorio = Trim(.GetString(1))
                            QuantitàServizioAccessorio = .GetInt16(2)

                            ' Rows.Add returns the new row's index, which addresses the cells by
                            ' column name. Renaming the DescrizioneServizio, Quantità or SID grid
                            ' column breaks these lookups at run time.
                            IndiceGrid = GridServiziAccessori.Rows.Add()
                            With GridServiziAccessori.Rows.Item(IndiceGrid)
                                GridServiziAccessori.Item(GridServiziAccessori.Columns("DescrizioneServizio").Index, IndiceGrid).Value = DescrizioneServizioAccessorio
                                GridServiziAccessori.Item(GridServiziAccessori.Columns("Quantità").Index, IndiceGrid).Value = QuantitàServizioAccessorio
                                GridServiziAccessori.Item(GridServiziAccessori.Columns("SID").Index, IndiceGrid).Value = SIDServizioAccessorio
                            End With
                        End While
                    End If
                    ' The reader is closed before Connessione.Close at the end of the method.
                    .Close()
                End With
            Else
                ' Error path: one row carries ACCESSO_NEGATO in bold, shown red when selected, and
                ' the quantity cell carries the exception text. The white selection back colour on
                ' DefaultCellStyle stays for later loads, because the success path never resets
                ' it.
                GridServiziAccessori.Rows.Clear()
                GridServiziAccessori.DefaultCellStyle.SelectionBackColor = Color.White

                IndiceGrid = GridServiziAccessori.Rows.Add()
                With GridServiziAccessori.Rows.Item(IndiceGrid)
                    With .Cells("DescrizioneServizio")
                        .Value = My.Resources.ACCESSO_NEGATO
                        .Style.Font = New Font(GridServiziAccessori.Font, FontStyle.Bold)
                        .Style.SelectionForeColor = Color.Red
                    End With
                    With .Cells("Quantità")
                        .Value = InformazioniErrore
                        .Style.SelectionForeColor = Color.Black
                    End With
                End With
            End If
        End If

        ' This runs on every path, including when Open failed.
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Fills LabelGaranzia and rebuilds Albero for the hardware SIDHardware_internal. The hardware
    ''' row supplies the warranty and SIDPostazione, the Postazioni row supplies the five location
    ''' SIDs, and each level's description is then read using its full chain of parent keys. The
    ''' tree is a single path from the organisation node down to the hardware node. Levels that
    ''' could not be read are shown in red, and the object buttons are enabled only when the
    ''' hardware row was read.
    ''' </summary>
    Private Sub CaricaMappa()
        Dim NodoAree As TreeNode

        Dim NodoDescrizioni As TreeNode

        Dim Connessione As SqlClient.SqlConnection
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Dim ComandoSelezione As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader

        Dim ErroreInSelezione As Boolean = False
        Dim OccorreTerminare As Boolean = False
        Dim InformazioniErrore As String
        Dim Comando As String

        Dim DataScadenzaGaranzia As Date

        ' Each per-level flag turns the matching tree node red. Area to Room become True only when
        ' the workstation row was found and that level's own lookup failed or returned no row;
        ' PostazioneEliminata is set by the Postazioni lookup. HardwareEliminato starts False as
        ' the Boolean default.
        Dim AreaEliminata As Boolean = False
        Dim SitoEliminato As Boolean = False
        Dim BuildingEliminato As Boolean = False
        Dim PianoEliminato As Boolean = False
        Dim RoomEliminata As Boolean = False
        Dim PostazioneEliminata As Boolean = False
        Dim HardwareNonAccessibile As Boolean = False
        Dim HardwareEliminato As Boolean

        Try
            Connessione.Open()
        Catch ex As Exception
            OccorreTerminare = True
            InformazioniErrore = ex.Message
        End Try

        ' If Open fails, nothing else runs: the label, the tree and the buttons keep their
        ' previous state, and the connection is not closed here.
        If Not OccorreTerminare Then
            Comando = "Select SIDPostazione, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
            Comando = Comando & " DescrizioneHardware, SIDTipoHardware"
            Comando = Comando & " from Hardware"
            Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The key is organisation plus hardware SID; only the first row read is used.
            Comando = Comando & "   and SIDHardware = @SIDHardware"

            ComandoSelezione = New SqlClient.SqlCommand(Comando, Connessione)
            ComandoSelezione.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSelezione.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal)
            Try
                Reader = ComandoSelezione.ExecuteReader()
            Catch ex As Exception
                ErroreInSelezione = True
                InformazioniErrore = ex.Message
            End Try
            If Not ErroreInSelezione Then
                With Reader
                    If .HasRows Then
                        .Read()

                        ' Ordinals follow the SELECT list. GetByte requires DurataGaranziaMesi to
                        ' be a tinyint, so durations range from 0 to 255 months, and GetGuid
                        ' throws on a null column.
                        SIDPostazione = .GetGuid(0)
                        DataDecorrenzaGaranzia = .GetDateTime(1)
                        DurataGaranziaMesi = .GetByte(2)
                        DescrizioneHardware = Trim(.GetString(3))
                        SIDTipoHardware = .GetGuid(4)

                        ' DateAdd by months clamps to the end of a shorter month, so a start on
                        ' the 31st plus one month lands on the last day of the next month. With a
                        ' duration of 0, the expiry equals the start.
                        DataScadenzaGaranzia = DateAdd(DateInterval.Month, DurataGaranziaMesi, DataDecorrenzaGaranzia)

                        HardwareEliminato = False
                        HardwareNonAccessibile = False
                    Else
                        ' No hardware row: the item is treated as deleted, and its description
                        ' shows the Eliminato text followed by the requested SID. Every location
                        ' SID is reset to GUID_NULLO, so the tree below uses these placeholders
                        ' instead of values left by an earlier load. The level flags stay False,
                        ' so in this case only the hardware node turns red.
                        DataDecorrenzaGaranzia = DATA_DUMMY
                        DurataGaranziaMesi = 0
                        DataScadenzaGaranzia = DATA_DUMMY
                        DescrizioneHardware = My.Resources.Eliminato & ": " & SIDHardware_internal.ToString
                        SIDTipoHardware = GUID_NULLO

                        DescrizioneArea = "... " & My.Resources.non_recuperabile & " ..."
                        DescrizioneSito = "... " & My.Resources.non_recuperabile & " ..."
                        DescrizioneBuilding = "... " & My.Resources.non_recuperabile & " ..."
                        DescrizionePiano = "... " & My.Resources.non_recuperabile & " ..."
                        DescrizioneRoom = "... " & My.Resources.non_recuperabile & " ..."
                        DescrizionePostazione = "... " & My.Resources.non_recuperabile & " ..."

                        'Decidenti ai fini dell'albero
                        SIDArea = GUID_NULLO
                        SIDSito = GUID_NULLO
                        SIDBuilding = GUID_NULLO
                        SIDPiano = GUID_NULLO
                        SIDRoom = GUID_NULLO
                        SIDPostazione = GUID_NULLO

                        HardwareEliminato = True
                    End If
                    .Close()
                End With
            Else
                ' Hardware query failed: the location descriptions become placeholders, but
                ' SIDArea and SIDPostazione are not reset. The branch chosen at the GUID_SISTEMA
                ' test below therefore depends on whatever values these fields already hold.
                DataDecorrenzaGaranzia = DATA_DUMMY
                DurataGaranziaMesi = 0
                DataScadenzaGaranzia = DATA_DUMMY
                SIDTipoHardware = GUID_NULLO

                DescrizioneArea = "... " & My.Resources.non_recuperabile & " ..."
                DescrizioneSito = "... " & My.Resources.non_recuperabile & " ..."
                DescrizioneBuilding = "... " & My.Resources.non_recuperabile & " ..."
                DescrizionePiano = "... " & My.Resources.non_recuperabile & " ..."
                DescrizioneRoom = "... " & My.Resources.non_recuperabile & " ..."
                DescrizionePostazione = "... " & My.Resources.non_recuperabile & " ..."

                DescrizioneHardware = My.Resources.ACCESSO_NEGATO
                HardwareNonAccessibile = True
            End If

            ' DATA_DUMMY marks a warranty start that is unusable. A stored start equal to it takes
            ' the same branch, so readable hardware with that start shows Garanzia_non_presente.
            If DataDecorrenzaGaranzia <> DATA_DUMMY Then
                ' Example: a 12-month warranty that started 18 months ago expired 6 months ago,
                ' and its duration is above 0, so the label reads Garanzia_scaduta_il with the
                ' expiry date in black. An expiry later than today gives the red in-warranty text.
                If DataScadenzaGaranzia > Today Then
                    LabelGaranzia.Text = My.Resources.Hardware_in_garanzia_fino_a & " " & Format(DataScadenzaGaranzia, FormatoDataOraLunga_internal)
                    LabelGaranzia.ForeColor = Color.Red
                Else
                    ' A 0-month duration makes the expiry equal the start, so the label shows
                    ' Garanzia_scaduta without a date unless the start lies in the future.
                    If DurataGaranziaMesi > 0 Then
                        LabelGaranzia.Text = My.Resources.Garanzia_scaduta_il & " " & Format(DataScadenzaGaranzia, FormatoDataOraLunga_internal)
                    Else
                        LabelGaranzia.Text = My.Resources.Garanzia_scaduta
                    End If
                    LabelGaranzia.ForeColor = Color.Black
                End If
            Else
                ' With no start date, the two flags pick the text: readable hardware gives
                ' Garanzia_non_presente, a failed query gives ACCESSO_NEGATO in red, and a missing
                ' row gives Garanzia_non_recuperabile.
                If Not HardwareNonAccessibile And Not HardwareEliminato Then
                    LabelGaranzia.Text = My.Resources.Garanzia_non_presente
                    LabelGaranzia.ForeColor = Color.Black
                Else
                    If HardwareNonAccessibile Then
                        LabelGaranzia.Text = My.Resources.ACCESSO_NEGATO
                        LabelGaranzia.ForeColor = Color.Red
                    Else
                        LabelGaranzia.Text = My.Resources.Garanzia_non_recuperabile
                        LabelGaranzia.ForeColor = Color.Black
                    End If
                End If
            End If

            ' The location lookups run only when the hardware row was read, because they need its
            ' SIDPostazione. ErroreInSelezione is reset so that each lookup reports only its own
            ' outcome.
            If Not HardwareEliminato And Not HardwareNonAccessibile Then
                ErroreInSelezione = False
                Comando = "Select DescrizionePostazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
                Comando = Comando & " from Postazioni"
                Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
                Comando = Comando & "   and SIDPostazione = @SIDPostazione"

                ComandoSelezione = New SqlClient.SqlCommand(Comando, Connessione)
                ComandoSelezione.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoSelezione.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
                Try
                    Reader = ComandoSelezione.ExecuteReader()
                Catch ex As Exception
                    ErroreInSelezione = True
                    InformazioniErrore = ex.Message
                End Try
                If Not ErroreInSelezione Then
                    With Reader
                        If .HasRows Then
                            .Read()

                            ' GetGuid throws on null, so all five location columns must be filled
                            ' for a workstation that is found.
                            DescrizionePostazione = Trim(.GetString(0))

                            SIDArea = .GetGuid(1)
                            SIDSito = .GetGuid(2)
                            SIDBuilding = .GetGuid(3)
                            SIDPiano = .GetGuid(4)
                            SIDRoom = .GetGuid(5)

                            PostazioneEliminata = False
                        Else
                            ' Workstation row missing: it is marked deleted with its SID in the
                            ' text, and the upper levels become placeholders. The level lookups
                            ' below are skipped because PostazioneEliminata is now True.
                            DescrizioneArea = "... " & My.Resources.non_recuperabile & " ..."
                            DescrizioneSito = "... " & My.Resources.non_recuperabile & " ..."
                            DescrizioneBuilding = "... " & My.Resources.non_recuperabile & " ..."
                            DescrizionePiano = "... " & My.Resources.non_recuperabile & " ..."
                            DescrizioneRoom = "... " & My.Resources.non_recuperabile & " ..."
                            DescrizionePostazione = My.Resources.Eliminato & ": " & SIDPostazione.ToString

                            SIDArea = GUID_NULLO
                            SIDSito = GUID_NULLO
                            SIDBuilding = GUID_NULLO
                            SIDPiano = GUID_NULLO
                            SIDRoom = GUID_NULLO

                            PostazioneEliminata = True
                        End If
                        .Close()
                    End With
                Else
                    ' Postazioni query failed: SIDTipoHardware becomes GUID_NULLO and is later
                    ' passed to CodiceIconaDinamicaPerSIDTipoHardware instead of the type read
                    ' from the hardware row. PostazioneEliminata skips the level lookups and
                    ' paints the workstation node red. The location SIDs keep their previous
                    ' values.
                    SIDTipoHardware = GUID_NULLO

                    DescrizioneArea = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizioneSito = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizioneBuilding = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizionePiano = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizioneRoom = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizionePostazione = My.Resources.ACCESSO_NEGATO

                    PostazioneEliminata = True
                End If

                ' Each level is queried with every ancestor SID as well as its own. A level whose
                ' stored parents differ from the workstation's chain returns no row and appears in
                ' red as non recuperabile. A lookup error instead shows ACCESSO_NEGATO, and it
                ' sets the same flag.
                If Not PostazioneEliminata Then
                    'Area
                    Comando = "Select DescrizioneArea"
                    Comando = Comando & " from Aree"
                    Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Comando = Comando & "   and SIDArea = @SIDArea"

                    ComandoSelezione = New SqlClient.SqlCommand(Comando, Connessione)
                    ComandoSelezione.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoSelezione.Parameters.AddWithValue("@SIDArea", SIDArea)
                    Try
                        Reader = ComandoSelezione.ExecuteReader()
                    Catch ex As Exception
                        ErroreInSelezione = True
                        InformazioniErrore = ex.Message
                    End Try
                    If Not ErroreInSelezione Then
                        With Reader
                            If .HasRows Then
                                .Read()

                                ' The trimmed text becomes the Area node label in the tree built
                                ' below.
                                DescrizioneArea = Trim(.GetString(0))

                                AreaEliminata = False
                            Else
                                DescrizioneArea = "... " & My.Resources.non_recuperabile & " ..."
                                AreaEliminata = True
                            End If
                            .Close()
                        End With
                    Else
                        DescrizioneArea = My.Resources.ACCESSO_NEGATO
                        AreaEliminata = True
                    End If

                    'Sito
                    ErroreInSelezione = False
                    ' The flag is reset before each level, so an Area failure does not mark Sito,
                    ' Building, Piano or Room as failed. Each level is looked up independently,
                    ' and one failure never stops the next lookup.
                    Comando = "Select DescrizioneSito"
                    Comando = Comando & " from Siti"
                    Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Comando = Comando & "   and SIDArea = @SIDArea"
                    Comando = Comando & "   and SIDSito = @SIDSito"

                    ComandoSelezione = New SqlClient.SqlCommand(Comando, Connessione)
                    ComandoSelezione.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoSelezione.Parameters.AddWithValue("@SIDArea", SIDArea)
                    ComandoSelezione.Parameters.AddWithValue("@SIDSito", SIDSito)
                    Try
                        Reader = ComandoSelezione.ExecuteReader()
                    Catch ex As Exception
                        ErroreInSelezione = True
                        InformazioniErrore = ex.Message
                    End Try
                    If Not ErroreInSelezione Then
                        With Reader
                            If .HasRows Then
                                .Read()

                                DescrizioneSito = Trim(.GetString(0))

                                SitoEliminato = False
                            Else
                                DescrizioneSito = "... " & My.Resources.non_recuperabile & " ..."
                                SitoEliminato = True
                            End If
                            .Close()
                        End With
                    Else
                        DescrizioneSito = My.Resources.ACCESSO_NEGATO
                        SitoEliminato = True
                    End If

                    'Building
                    ErroreInSelezione = False
                    ' Building is matched on organisation, area, site and building, one key deeper
                    ' than Sito.
                    Comando = "Select DescrizioneBuilding"
                    Comando = Comando & " from Buildings"
                    Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Comando = Comando & "   and SIDArea = @SIDArea"
                    Comando = Comando & "   and SIDSito = @SIDSito"
                    Comando = Comando & "   and SIDBuilding = @SIDBuilding"

                    ComandoSelezione = New SqlClient.SqlCommand(Comando, Connessione)
                    ComandoSelezione.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoSelezione.Parameters.AddWithValue("@SIDArea", SIDArea)
                    ComandoSelezione.Parameters.AddWithValue("@SIDSito", SIDSito)
                    ComandoSelezione.Parameters.AddWithValue("@SIDBuilding", SIDBuilding)
                    Try
                        Reader = ComandoSelezione.ExecuteReader()
                    Catch ex As Exception
                        ErroreInSelezione = True
                        InformazioniErrore = ex.Message
                    End Try
                    If Not ErroreInSelezione Then
                        With Reader
                            If .HasRows Then
                                .Read()

                                DescrizioneBuilding = Trim(.GetString(0))

                                BuildingEliminato = False
                            Else
                                DescrizioneBuilding = "... " & My.Resources.non_recuperabile & " ..."
                                BuildingEliminato = True
                            End If
                            .Close()
                        End With
                    Else
                        DescrizioneBuilding = My.Resources.ACCESSO_NEGATO
                        BuildingEliminato = True
                    End If

                    'Piano
                    ErroreInSelezione = False
                    ' Piano adds the building SID to the keys used for Building.
                    Comando = "Select DescrizionePiano"
                    Comando = Comando & " from Piani"
                    Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Comando = Comando & "   and SIDArea = @SIDArea"
                    Comando = Comando & "   and SIDSito = @SIDSito"
                    Comando = Comando & "   and SIDBuilding = @SIDBuilding"
                    Comando = Comando & "   and SIDPiano = @SIDPiano"

                    ComandoSelezione = New SqlClient.SqlCommand(Comando, Connessione)
                    ComandoSelezione.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoSelezione.Parameters.AddWithValue("@SIDArea", SIDArea)
                    ComandoSelezione.Parameters.AddWithValue("@SIDSito", SIDSito)
                    ComandoSelezione.Parameters.AddWithValue("@SIDBuilding", SIDBuilding)
                    ComandoSelezione.Parameters.AddWithValue("@SIDPiano", SIDPiano)
                    Try
                        Reader = ComandoSelezione.ExecuteReader()
                    Catch ex As Exception
                        ErroreInSelezione = True
                        InformazioniErrore = ex.Message
                    End Try
                    If Not ErroreInSelezione Then
                        With Reader
                            If .HasRows Then
                                .Read()

                                DescrizionePiano = Trim(.GetString(0))

                                PianoEliminato = False
                            Else
                                DescrizionePiano = "... " & My.Resources.non_recuperabile & " ..."
                                PianoEliminato = True
                            End If
                            .Close()
                        End With
                    Else
                        DescrizionePiano = My.Resources.ACCESSO_NEGATO
                        PianoEliminato = True
                    End If

                    'Room
                    ErroreInSelezione = False
                    ' Rooms is the deepest level queried here, keyed by all five location SIDs.
                    Comando = "Select DescrizioneRoom"
                    Comando = Comando & " from Rooms"
                    Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Comando = Comando & "   and SIDArea = @SIDArea"
                    Comando = Comando & "   and SIDSito = @SIDSito"
                    Comando = Comando & "   and SIDBuilding = @SIDBuilding"
                    Comando = Comando & "   and SIDPiano = @SIDPiano"
                    Comando = Comando & "   and SIDRoom = @SIDRoom"

                    ComandoSelezione = New SqlClient.SqlCommand(Comando, Connessione)
                    ComandoSelezione.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoSelezione.Parameters.AddWithValue("@SIDArea", SIDArea)
                    ComandoSelezione.Parameters.AddWithValue("@SIDSito", SIDSito)
                    ComandoSelezione.Parameters.AddWithValue("@SIDBuilding", SIDBuilding)
                    ComandoSelezione.Parameters.AddWithValue("@SIDPiano", SIDPiano)
                    ComandoSelezione.Parameters.AddWithValue("@SIDRoom", SIDRoom)
                    Try
                        Reader = ComandoSelezione.ExecuteReader()
                    Catch ex As Exception
                        ErroreInSelezione = True
                        InformazioniErrore = ex.Message
                    End Try
                    If Not ErroreInSelezione Then
                        With Reader
                            If .HasRows Then
                                .Read()

                                DescrizioneRoom = Trim(.GetString(0))

                                RoomEliminata = False
                            Else
                                DescrizioneRoom = "... " & My.Resources.non_recuperabile & " ..."
                                RoomEliminata = True
                            End If
                            .Close()
                        End With
                    Else
                        DescrizioneRoom = My.Resources.ACCESSO_NEGATO
                        RoomEliminata = True
                    End If

                    'Postazione
                    'Già effettuata all'inizio
                End If
            End If

            ' The tree is rebuilt from scratch on each load. NodoAree acts as a cursor: it starts
            ' at the organisation root and moves to each node just added, so every node is the
            ' only child of the one above it.
            Albero.Nodes.Clear()
            NodoAree = New TreeNode()
            ' IndexOfKey returns -1 when the key is absent from ImageListDinamica, and the node
            ' then has no matching image.
            NodoAree.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
            NodoAree.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
            NodoAree.Text = DescrizioneOrganizzazione
            Albero.Nodes.Add(NodoAree)
            NodoAree.Expand()

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Inizio Albero
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                ' When the area is not GUID_SISTEMA, the full six-level path is built. The
                ' workstation-properties button also needs a database version above 3.0.0: version
                ' 3.0.0 disables it, while 3.0.1 enables it.
                If VersioneDataBase_internal <= New Version(3, 0, 0) Then
                    ButtonProprietàPostazione.Enabled = False
                Else
                    ButtonProprietàPostazione.Enabled = True
                End If

                'Nodo Area
                NodoDescrizioni = New TreeNode()
                NodoDescrizioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                NodoDescrizioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                NodoDescrizioni.Text = DescrizioneArea
                ' Red marks a level whose row was missing or could not be read.
                If AreaEliminata Then
                    NodoDescrizioni.ForeColor = Color.Red
                End If
                NodoAree.Nodes.Add(NodoDescrizioni)
                NodoAree.Expand()
                ' Moving the cursor makes the next node a child of this one rather than a sibling.
                NodoAree = NodoDescrizioni

                'Nodo Sito
                NodoDescrizioni = New TreeNode()
                NodoDescrizioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                NodoDescrizioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                NodoDescrizioni.Text = DescrizioneSito
                If SitoEliminato Then
                    NodoDescrizioni.ForeColor = Color.Red
                End If
                NodoAree.Nodes.Add(NodoDescrizioni)
                NodoAree.Expand()
                NodoAree = NodoDescrizioni

                'Nodo Building
                NodoDescrizioni = New TreeNode()
                NodoDescrizioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                NodoDescrizioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                NodoDescrizioni.Text = DescrizioneBuilding
                If BuildingEliminato Then
                    NodoDescrizioni.ForeColor = Color.Red
                End If
                NodoAree.Nodes.Add(NodoDescrizioni)
                NodoAree.Expand()
                NodoAree = NodoDescrizioni

                'Nodo Piano
                NodoDescrizioni = New TreeNode()
                NodoDescrizioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                NodoDescrizioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                NodoDescrizioni.Text = DescrizionePiano
                If PianoEliminato Then
                    NodoDescrizioni.ForeColor = Color.Red
                End If
                NodoAree.Nodes.Add(NodoDescrizioni)
                NodoAree.Expand()
                NodoAree = NodoDescrizioni

                'Nodo Room
                NodoDescrizioni = New TreeNode()
                NodoDescrizioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                NodoDescrizioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                NodoDescrizioni.Text = DescrizioneRoom
                If RoomEliminata Then
                    NodoDescrizioni.ForeColor = Color.Red
                End If
                NodoAree.Nodes.Add(NodoDescrizioni)
                NodoAree.Expand()
                NodoAree = NodoDescrizioni

                'Nodo Postazione
                NodoDescrizioni = New TreeNode()
                NodoDescrizioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                NodoDescrizioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                NodoDescrizioni.Text = DescrizionePostazione
                If PostazioneEliminata Then
                    NodoDescrizioni.ForeColor = Color.Red
                End If
                NodoAree.Nodes.Add(NodoDescrizioni)
                NodoAree.Expand()
                NodoAree = NodoDescrizioni

                ' NodoAlberoPostazione is a class field set only on this branch. On the
                ' GUID_SISTEMA branch it keeps whatever node it held before.
                NodoAlberoPostazione = NodoDescrizioni
            Else
                ' GUID_SISTEMA area: no location chain is shown and the workstation button is
                ' disabled. The single child is Carico when SIDPostazione equals
                ' GUID_POSTAZIONE_CARICO, and Scarico for any other workstation.
                ButtonProprietàPostazione.Enabled = False

                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    NodoDescrizioni = New TreeNode()
                    NodoDescrizioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARICO)
                    NodoDescrizioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARICO)
                    NodoDescrizioni.Text = My.Resources.Carico
                    NodoAree.Nodes.Add(NodoDescrizioni)
                    NodoAree.Expand()
                    NodoAree = NodoDescrizioni
                Else
                    NodoDescrizioni = New TreeNode()
                    NodoDescrizioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SCARICO)
                    NodoDescrizioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SCARICO)
                    NodoDescrizioni.Text = My.Resources.Scarico
                    NodoAree.Nodes.Add(NodoDescrizioni)
                    NodoAree.Expand()
                    NodoAree = NodoDescrizioni
                End If
            End If

            'Hardware
            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware_internal)

            ' The node text is Icone_internal.StringaHardwareCorrente, read after
            ' GeneraStringaEstesaDescrizioneOggettoHardware was called with the same server,
            ' database, organisation and hardware SID. The icon index comes from SIDTipoHardware,
            ' which is GUID_NULLO when the hardware row was missing or unreadable.
            NodoDescrizioni = New TreeNode()
            TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware)
            NodoDescrizioni.SelectedImageIndex = TipoIcona
            NodoDescrizioni.ImageIndex = TipoIcona
            NodoDescrizioni.Text = Icone_internal.StringaHardwareCorrente
            ' The properties, move and unload buttons are enabled only when the hardware row was
            ' read; otherwise they are disabled and the node is red.
            If HardwareNonAccessibile Or HardwareEliminato Then
                NodoDescrizioni.ForeColor = Color.Red
                ButtonProprietàOggetto.Enabled = False
                ButtonSpostaOggetto.Enabled = False
                ButtonScaricaOggetto.Enabled = False
            Else
                ButtonProprietàOggetto.Enabled = True
                ButtonSpostaOggetto.Enabled = True
                ButtonScaricaOggetto.Enabled = True
            End If

            ' The hardware node goes under the last node the cursor reached: the workstation node,
            ' or the Carico or Scarico node.
            NodoAree.Nodes.Add(NodoDescrizioni)
            NodoAree.Expand()
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Fine Albero
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            Connessione.Close()
        End If
    End Sub

    ''' <summary>
    ''' Draws the weekly periods of one contract coverage into PictureBoxGrafico, one
    ''' DisegnaRettangolo call per row of ContrattiTipiCoperturaPeriodi, on a fresh clone of the
    ''' PictureBoxGraficoNascosto template. The weekday sets the horizontal values and the start and
    ''' end minutes since midnight set the vertical ones. If the query fails, the chart becomes a
    ''' clone of PictureBoxGraficoNascostoVietato and ImageComboTipiCopertura is disabled. If Open
    ''' fails, nothing changes.
    ''' </summary>
    Private Sub DisegnaGrafico(ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)
        Dim Connessione As New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim ComandoSelezione As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader

        Dim ErroreInConnessione As Boolean
        Dim ErroreInSelezione As Boolean
        Dim InformazioniErrore As String

        Dim CampoTesto As String

        Dim GiornoDellaSettimana As Byte
        Dim OraInizio As Date
        Dim OraFine As Date

        Dim TmpLunghezzaIntervalloTempoX As Long
        Dim TmpFattoreIntervalloZero As Double
        Dim IntervalloTempoInizioX As Single
        Dim IntervalloTempoZeroX As Single

        Dim PosizioneCorrenteX As Integer
        Dim PosizioneCorrenteY As Integer
        Dim LarghezzaIntervalloCorrente As Integer

        Dim TmpCoordinataXRettangoloSelezione As Long
        Dim TmpCoordinataYRettangoloSelezione As Long
        Dim TmpLarghezzaRettangoloSelezione As Long
        Dim TmpAltezzaRettangoloSelezione As Long

        ErroreInConnessione = False
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreInConnessione = True
            InformazioniErrore = ex.Message
        End Try
        If Not ErroreInConnessione Then
            ' With these values, minute 0 maps to 15 and minute 1440 maps to DimensioneImmagine,
            ' 83. Weekday columns start at 43 and are 22 apart.
            TmpLunghezzaIntervalloTempoX = 15
            Dim DimensioneImmagine As Long = 83

            PosizioneCorrenteX = 43
            LarghezzaIntervalloCorrente = 22
            PosizioneCorrenteY = 11

            'Per ridurre il numero di remultiplicazioni per la lunghezza dell'intervallo temporale
            'si opera sul fattore dell'indice di zero, in modo da sommare offset già effettuati
            TmpFattoreIntervalloZero = (DimensioneImmagine - TmpLunghezzaIntervalloTempoX) / (24 * 60)

            ' Rows arrive by weekday and then by start time, which is the order the rectangles are
            ' passed to DisegnaRettangolo.
            CampoTesto = "Select GiornoDellaSettimana, OraInizio, OraFine"
            CampoTesto &= " from ContrattiTipiCoperturaPeriodi"
            CampoTesto &= " where SIDOrganizzazione = @SIDOrganizzazione"
            CampoTesto &= "   and SIDContratto = @SIDContratto"
            CampoTesto &= "   and SIDCopertura = @SIDCopertura"
            CampoTesto &= " order by GiornoDellaSettimana, OraInizio"

            ComandoSelezione = New SqlClient.SqlCommand(CampoTesto, Connessione)
            ComandoSelezione.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            ComandoSelezione.Parameters.AddWithValue("@SIDContratto", Contratto)
            ComandoSelezione.Parameters.AddWithValue("@SIDCopertura", Copertura)
            ErroreInSelezione = False
            Try
                Reader = ComandoSelezione.ExecuteReader()
            Catch ex As Exception
                ErroreInSelezione = True
                InformazioniErrore = ex.Message
            End Try

            If Not ErroreInSelezione Then
                ' The old image is disposed only after the PictureBox holds the new clone, so the
                ' control never refers to a disposed image. DisegnaRettangolo receives only the
                ' copy, so the hidden template stays unchanged for the next draw.
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone()
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()

                With Reader
                    If .HasRows Then
                        While .Read()
                            ' GetByte requires a tinyint weekday. Only the hour and minute of the
                            ' two times are used, so seconds and the date part are ignored.
                            GiornoDellaSettimana = .GetByte(0)
                            OraInizio = .GetDateTime(1)
                            OraFine = .GetDateTime(2)

                            IntervalloTempoInizioX = OraInizio.Hour * 60 + OraInizio.Minute
                            IntervalloTempoZeroX = OraFine.Hour * 60 + OraFine.Minute
                            ' An end of 00:00 that differs from the start means midnight at the
                            ' close of the day, so it maps to 1440 rather than 0. For example,
                            ' 22:00 to 00:00 gives 1320 and 1440 minutes. A period whose start
                            ' equals its end keeps both values at the same minute.
                            If OraFine <> OraInizio And IntervalloTempoZeroX = 0 Then
                                IntervalloTempoZeroX = 1440
                            End If

                            'Offset iniziale più spostamento rispetto zero
                            IntervalloTempoInizioX = IntervalloTempoInizioX * TmpFattoreIntervalloZero + TmpLunghezzaIntervalloTempoX
                            ' The factor is (83 − 15) / 1440 = 68/1440. A start of 06:00 (360
                            ' minutes) gives 360 × 68 / 1440 + 15 = 32. An end of 18:00 (1080)
                            ' gives 66, and the midnight end of 1440 gives 83.
                            IntervalloTempoZeroX = IntervalloTempoZeroX * TmpFattoreIntervalloZero + TmpLunghezzaIntervalloTempoX

                            ' Each weekday step adds 22 to both horizontal values, and the third
                            ' argument is always the first plus 11: day 1 gives 43 and 54, day 2
                            ' gives 65 and 76. Converting Single to Int64 rounds to nearest with
                            ' halves to even, so 12:30 (750 minutes, 50.42) gives 50.
                            TmpCoordinataXRettangoloSelezione = PosizioneCorrenteX + (GiornoDellaSettimana - 1) * LarghezzaIntervalloCorrente
                            TmpCoordinataYRettangoloSelezione = CType(IntervalloTempoInizioX, Int64)
                            TmpLarghezzaRettangoloSelezione = PosizioneCorrenteX + (GiornoDellaSettimana - 1) * LarghezzaIntervalloCorrente + PosizioneCorrenteY
                            TmpAltezzaRettangoloSelezione = CType(IntervalloTempoZeroX, Int64)

                            DisegnaRettangolo(PictureBoxGrafico.Image, TmpCoordinataXRettangoloSelezione, TmpCoordinataYRettangoloSelezione, TmpLarghezzaRettangoloSelezione, TmpAltezzaRettangoloSelezione, Color.Magenta, Color.Black)
                        End While
                    End If
                    .Close()
                End With

            Else
                ' Only this branch disables ImageComboTipiCopertura; nothing in this method
                ' enables it again.
                ImageComboTipiCopertura.Enabled = False
                PictureBoxGrafico.Image = PictureBoxGraficoNascostoVietato.Image.Clone()
            End If

            ' The connection is closed only on the path where it was opened.
            Connessione.Close()
        End If
    End Sub
End Class
