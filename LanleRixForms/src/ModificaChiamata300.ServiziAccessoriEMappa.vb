' Loads and shows the details of one call: the accessory services billed on it, the location tree
' and warranty state of its hardware, and a weekly chart of a contract coverage. The methods share
' the control's fields in both directions: SIDOrganizzazione, AnnoRiferimento, NumeroChiamata and
' SIDHardware are read as keys, while the SID and Descrizione fields for hardware, workstation and
' location levels are overwritten as results. CaricaMappa must therefore run after SIDHardware is
' set, and its tree reflects only what that run wrote. Each database method opens its own
' connection and catches open and execute failures, turning them into visible text instead of
' letting them propagate.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls

Partial Public Class ModificaChiamata300
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazioni Controlli"

#End Region

#Region "Dichiarazioni Eventi"

#End Region

#Region "Dichiarazioni Variabili Globali Modulo"

#End Region

#Region "Dichiarazioni Variabili Chiamata Corrente"

#End Region

#Region "Dichiarazioni Variabili Attività Modulo"

#End Region

#Region "Dichiarazioni Grafiche Modulo"

#End Region

#Region "Funzioni e Procedure Modulo"

    ''' <summary>
    ''' Fills GridServiziAccessori with one row per accessory service recorded on the current call,
    ''' sorted by description. A failed connection or failed query leaves the grid with a single row
    ''' that holds the resource text and the exception message. The per-row values also go through
    ''' the class fields SIDServizioAccessorio, DescrizioneServizioAccessorio and
    ''' QuantitàServizioAccessorio, so after the loop these fields hold the last row read, or keep
    ''' their earlier values when the call has no services.
    ''' </summary>
    Private Sub CaricaServiziAccessori()

        Dim CnSrv As SqlConnection
        Dim CmdSrv As SqlCommand
        Dim ReadSrv As SqlDataReader = Nothing

        ' The two flags separate the two failure points, opening the connection and running the
        ' query, so that each one produces its own grid layout further down.
        Dim ErroreLettura As Boolean = False
        Dim ErroreConnessione As Boolean = False
        Dim StringaErrore As String = ""
        Dim StringaSql As String = ""
        Dim NumeroRigaGrid As Int32 = 0

        ' The connection string is built from the control's current server and database names, so
        ' both must be set before this runs.
        CnSrv = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CnSrv.Open()
        Catch ex As Exception
            ErroreConnessione = True
            ' Only the message is kept. It is shown to the user in the Quantità cell of the error
            ' row.
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' Cleared only after the connection has opened. A failed connection shows an
            ' error row instead.
            GridServiziAccessori.Rows.Clear()

            ' The join matches on organization and service id together, so a service id is
            ' resolved only within the call's own organization. A history row whose service is
            ' missing from ServiziAccessori drops out of the result.
            StringaSql = "Select ServiziAccessori.SIDServizioAccessorio, ServiziAccessori.DescrizioneServizioAccessorio,"
            StringaSql &= " StoricoChiamateServiziAccessori.ServizioAccessorioQuantità"
            StringaSql &= " from StoricoChiamateServiziAccessori"
            StringaSql &= " inner join ServiziAccessori"
            StringaSql &= "   on (StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione"
            StringaSql &= "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio)"
            StringaSql &= " where StoricoChiamateServiziAccessori.SIDOrganizzazione = @SIDOrganizzazione"
            StringaSql &= "   and StoricoChiamateServiziAccessori.AnnoRiferimento = @AnnoRiferimento"
            StringaSql &= "   and StoricoChiamateServiziAccessori.NumeroChiamata = @NumeroChiamata"
            StringaSql &= " order by DescrizioneServizioAccessorio"

            CmdSrv = New SqlCommand(StringaSql, CnSrv)
            ' The organization Guid is passed as its string form, not as a Guid parameter. The
            ' other two keys are passed as they are held.
            CmdSrv.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            CmdSrv.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
            CmdSrv.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
            Try
                ' Only ExecuteReader sits inside the Try. Exceptions from reading values out of
                ' the rows, such as a type mismatch in GetInt16, are not caught here.
                ReadSrv = CmdSrv.ExecuteReader
            Catch ex As Exception
                ErroreLettura = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreLettura Then

                With ReadSrv

                    ' When the call has no services, the grid stays empty because it was already
                    ' cleared above, and no placeholder row is added.
                    If .HasRows Then

                        While .Read

                            SIDServizioAccessorio = .GetGuid(0)
                            DescrizioneServizioAccessorio = Trim(.GetString(1))
                            ' The quantity column is read as a 16-bit integer. A column of another
                            ' SQL type would make GetInt16 throw.
                            QuantitàServizioAccessorio = .GetInt16(2)

                            ' Rows.Add with no arguments appends an empty row and returns its
                            ' index. The three cells are then filled by column name, so the grid
                            ' must define columns named DescrizioneServizio, Quantità and SID.
                            NumeroRigaGrid = GridServiziAccessori.Rows.Add

                            GridServiziAccessori(GridServiziAccessori.Columns("DescrizioneServizio").Index, NumeroRigaGrid).Value = DescrizioneServizioAccessorio
                            GridServiziAccessori(GridServiziAccessori.Columns("Quantità").Index, NumeroRigaGrid).Value = QuantitàServizioAccessorio
                            GridServiziAccessori(GridServiziAccessori.Columns("SID").Index, NumeroRigaGrid).Value = SIDServizioAccessorio

                        End While

                    End If

                    ' The reader is closed here, before the connection is closed at the end of the
                    ' method.
                    .Close()

                End With

            Else ' ErroreLettura

                ' The grid is cleared again so that the error row is the only row shown.
                GridServiziAccessori.Rows.Clear()
                ' This changes the grid-wide DefaultCellStyle, not just the error row, so the
                ' white selection background stays in effect for later loads into the same grid.
                GridServiziAccessori.DefaultCellStyle.SelectionBackColor = Color.White

                NumeroRigaGrid = GridServiziAccessori.Rows.Add
                With GridServiziAccessori.Rows(NumeroRigaGrid)

                    With .Cells("DescrizioneServizio")

                        .Value = My.Resources.ACCESSO_NEGATO
                        ' This Font constructor keeps the grid font's family and size and only
                        ' adds bold. The red selection colour makes the message stand out while
                        ' the row is selected against the white background set above.
                        .Style.Font = New System.Drawing.Font(GridServiziAccessori.Font, FontStyle.Bold)
                        .Style.SelectionForeColor = Color.Red

                    End With

                    With .Cells("Quantità")

                        ' The exception text goes into the Quantità column, so that column must
                        ' accept strings as well as the numbers written in the normal path.
                        .Value = StringaErrore
                        .Style.SelectionForeColor = Color.Black

                    End With

                End With

            End If

        Else ' ErroreConnessione

            ' A connection failure gets a plain error row, without the bold and colour styling
            ' used for a failed query.
            GridServiziAccessori.Rows.Clear()
            NumeroRigaGrid = GridServiziAccessori.Rows.Add
            GridServiziAccessori.Rows(NumeroRigaGrid).Cells("DescrizioneServizio").Value = My.Resources.ACCESSO_NEGATO
            GridServiziAccessori.Rows(NumeroRigaGrid).Cells("Quantità").Value = StringaErrore

        End If

        ' Close runs on both paths. On a SqlConnection that never opened, Close has no effect.
        CnSrv.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds the location tree and the warranty label for the call's hardware. It reads the
    ''' Hardware row, then the workstation, then area, site, building, floor and room, and each
    ''' level is looked up with all the keys of the levels above it. A missing row becomes a
    ''' placeholder text and a failed query becomes the access-denied text. Either case is painted
    ''' red through the Eliminato flags. It also enables or disables the workstation and object
    ''' buttons. Nothing on screen changes when the connection cannot be opened.
    ''' </summary>
    Private Sub CaricaMappa()

        Dim NodoPadre As TreeNode ' Area
        Dim NodoCorrente As TreeNode

        Dim DataFineGaranzia As DateTime

        Dim CnSrv As SqlConnection
        Dim CmdSrv As SqlCommand
        Dim ReadSrv As SqlDataReader = Nothing
        Dim ErroreLettura As Boolean
        Dim ErroreConnessione As Boolean
        Dim StringaSql As String
        Dim StringaErrore As String

        ' These flags start False, so a level that is never queried, because the hardware or the
        ' workstation was not found, is drawn in the default colour even if it shows placeholder
        ' text.
        Dim EliminatoArea As Boolean = False
        Dim EliminatoSito As Boolean = False
        Dim EliminatoBuilding As Boolean = False
        Dim EliminatoPiano As Boolean = False
        Dim EliminatoRoom As Boolean = False
        Dim EliminatoPostazione As Boolean = False
        Dim HardwareEliminato As Boolean = False
        ' HardwareNonTrovato has no initializer and so starts as False. The read-error branch
        ' below leaves it False and sets HardwareEliminato instead, which is how the label and the
        ' buttons tell a failed query from an absent row.
        Dim HardwareNonTrovato As Boolean

        CnSrv = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CnSrv.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' This first query supplies the keys for the rest of the method: SIDPostazione drives
            ' the workstation lookup, and SIDTipoHardware drives the icon choice for the hardware
            ' node.
            StringaSql = "Select SIDPostazione, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
            StringaSql &= " DescrizioneHardware, SIDTipoHardware"
            StringaSql &= " from Hardware"
            StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSql &= "   and SIDHardware = @SIDHardware"

            CmdSrv = New SqlCommand(StringaSql, CnSrv)
            CmdSrv.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            CmdSrv.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
            Try
                ReadSrv = CmdSrv.ExecuteReader
            Catch ex As Exception
                ErroreLettura = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreLettura Then

                With ReadSrv

                    ' Only the first row is read. Any further row with the same organization and
                    ' hardware id is ignored.
                    If .HasRows Then

                        .Read()
                        SIDPostazione = .GetGuid(0)
                        DataDecorrenzaGaranzia = .GetDateTime(1)
                        ' The warranty length is read as a byte, so it ranges from 0 to 255
                        ' months. A NULL in any of these columns would make the typed getter
                        ' throw, and that is not caught.
                        DurataGaranziaMesi = .GetByte(2)
                        DescrizioneHardware = Trim(.GetString(3))
                        SIDTipoHardware = .GetGuid(4)

                        ' The end date is the start date moved forward by whole calendar months.
                        ' For example, 24 months from the 15th of a month gives the 15th of the
                        ' same month two years later. A start on the 31st plus one month lands on
                        ' the last day of a shorter following month, because DateAdd clamps the
                        ' day.
                        DataFineGaranzia = DateAdd(DateInterval.Month, DurataGaranziaMesi, DataDecorrenzaGaranzia)

                        HardwareNonTrovato = False
                        HardwareEliminato = False

                    Else

                        ' No row means the hardware has been deleted. DATA_DUMMY marks the
                        ' warranty as unknown for the label logic below, and every location level
                        ' gets the placeholder text and GUID_NULLO, because without a workstation
                        ' id there is nothing left to look up.
                        DataDecorrenzaGaranzia = DATA_DUMMY
                        DurataGaranziaMesi = 0
                        DataFineGaranzia = DATA_DUMMY

                        ' The description falls back to the deleted-resource text followed by the
                        ' raw hardware id, so the user can still identify the object.
                        DescrizioneHardware = My.Resources.Eliminato & ": " & SIDHardware.ToString
                        SIDTipoHardware = GUID_NULLO

                        DescrizioneArea = "... " & My.Resources.non_recuperabile & " ..."
                        DescrizioneSito = "... " & My.Resources.non_recuperabile & " ..."
                        DescrizioneBuilding = "... " & My.Resources.non_recuperabile & " ..."
                        DescrizionePiano = "... " & My.Resources.non_recuperabile & " ..."
                        DescrizioneRoom = "... " & My.Resources.non_recuperabile & " ..."
                        DescrizionePostazione = "... " & My.Resources.non_recuperabile & " ..."

                        SIDArea = GUID_NULLO
                        SIDSito = GUID_NULLO
                        SIDBuilding = GUID_NULLO
                        SIDPiano = GUID_NULLO
                        SIDRoom = GUID_NULLO
                        SIDPostazione = GUID_NULLO

                        HardwareNonTrovato = True

                    End If

                    .Close()

                End With

            Else ' ErroreLettura

                ' On a query error only the warranty fields, the type and the descriptions are
                ' reset. The SID fields for location levels keep whatever values they held before
                ' this call.
                DataDecorrenzaGaranzia = DATA_DUMMY
                DurataGaranziaMesi = 0
                DataFineGaranzia = DATA_DUMMY
                SIDTipoHardware = GUID_NULLO

                DescrizioneArea = "... " & My.Resources.non_recuperabile & " ..."
                DescrizioneSito = "... " & My.Resources.non_recuperabile & " ..."
                DescrizioneBuilding = "... " & My.Resources.non_recuperabile & " ..."
                DescrizionePiano = "... " & My.Resources.non_recuperabile & " ..."
                DescrizioneRoom = "... " & My.Resources.non_recuperabile & " ..."
                DescrizionePostazione = "... " & My.Resources.non_recuperabile & " ..."

                DescrizioneHardware = My.Resources.ACCESSO_NEGATO
                HardwareEliminato = True

            End If

            ' The warranty label has five outcomes. A known start with an end date after today
            ' shows the end date in red. A past end with a non-zero length shows the expiry with
            ' date and time. A zero length shows plain expiry. An unknown start on a row that was
            ' found shows no warranty. An unknown start after an error shows access denied in red,
            ' and after a missing row shows not recoverable.
            If DataDecorrenzaGaranzia <> DATA_DUMMY Then
                If DataFineGaranzia > Date.Today Then
                    LabelGaranzia.Text = My.Resources.Hardware_in_garanzia_fino_a & " " & Format(DataFineGaranzia, FormatoDataLunga_internal)
                    LabelGaranzia.ForeColor = Color.Red
                Else
                    ' With zero months the end date equals the start date. A start date later than
                    ' today therefore takes the in-warranty branch above rather than this one.
                    If DurataGaranziaMesi > 0 Then
                        LabelGaranzia.Text = My.Resources.Garanzia_scaduta_il & " " & Format(DataFineGaranzia, FormatoDataOraLunga_internal)
                    Else
                        LabelGaranzia.Text = My.Resources.Garanzia_scaduta
                    End If
                    LabelGaranzia.ForeColor = Color.Black
                End If
            Else
                If Not HardwareEliminato And Not HardwareNonTrovato Then
                    LabelGaranzia.Text = My.Resources.Garanzia_non_presente

                    LabelGaranzia.ForeColor = Color.Black
                Else
                    If HardwareEliminato Then
                        LabelGaranzia.Text = My.Resources.ACCESSO_NEGATO
                        LabelGaranzia.ForeColor = Color.Red
                    Else
                        LabelGaranzia.Text = My.Resources.Garanzia_non_recuperabile
                        LabelGaranzia.ForeColor = Color.Black
                    End If
                End If
            End If

            ' The location chain is read only when the hardware row was found and read without
            ' error. Otherwise the placeholder texts set above are what the tree shows.
            If Not HardwareNonTrovato And Not HardwareEliminato Then

                ' ErroreLettura is reset before each query because the same flag is reused.
                ' Without the reset, a failure in one lookup would make every later lookup look
                ' failed as well.
                ErroreLettura = False

                StringaSql = "Select DescrizionePostazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
                StringaSql &= " from Postazioni"
                StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSql &= "   and SIDPostazione = @SIDPostazione"

                CmdSrv = New SqlCommand(StringaSql, CnSrv)
                CmdSrv.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                ' SIDPostazione comes from the Hardware row just read. The location SIDs read here
                ' then become the keys for the lookups of every level below.
                CmdSrv.Parameters.AddWithValue("@SIDPostazione", SIDPostazione.ToString)
                Try
                    ReadSrv = CmdSrv.ExecuteReader
                Catch ex As Exception
                    ErroreLettura = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreLettura Then

                    With ReadSrv

                        If .HasRows Then

                            .Read()
                            DescrizionePostazione = Trim(.GetString(0))
                            SIDArea = .GetGuid(1)
                            SIDSito = .GetGuid(2)
                            SIDBuilding = .GetGuid(3)
                            SIDPiano = .GetGuid(4)
                            SIDRoom = .GetGuid(5)

                            EliminatoPostazione = False

                        Else

                            ' When the workstation is missing, every level above it is unknown
                            ' too, so all of them get the placeholder text and GUID_NULLO, and the
                            ' area-to-room lookups are skipped.
                            DescrizioneArea = "... " & My.Resources.non_recuperabile & " ..."
                            DescrizioneSito = "... " & My.Resources.non_recuperabile & " ..."
                            DescrizioneBuilding = "... " & My.Resources.non_recuperabile & " ..."
                            DescrizionePiano = "... " & My.Resources.non_recuperabile & " ..."
                            DescrizioneRoom = "... " & My.Resources.non_recuperabile & " ..."
                            DescrizionePostazione = "... " & My.Resources.non_recuperabile & " ..."

                            SIDArea = GUID_NULLO
                            SIDSito = GUID_NULLO
                            SIDBuilding = GUID_NULLO
                            SIDPiano = GUID_NULLO
                            SIDRoom = GUID_NULLO

                            EliminatoPostazione = True

                        End If

                        .Close()

                    End With

                Else ' ErroreLettura

                    ' On a query error the workstation shows access denied and the other levels
                    ' show placeholders. The SID fields for location levels are left unchanged in
                    ' this branch.
                    DescrizioneArea = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizioneSito = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizioneBuilding = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizionePiano = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizioneRoom = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizionePostazione = My.Resources.ACCESSO_NEGATO

                    EliminatoPostazione = True

                End If

                ' The five level lookups below run only when the workstation row was found. Each
                ' one follows the same pattern: one row gives the trimmed description, no row
                ' gives the placeholder, and an error gives access denied.
                If Not EliminatoPostazione Then

                    StringaSql = "Select DescrizioneArea"
                    StringaSql &= " from Aree"
                    StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSql &= "   and SIDArea = @SIDArea"

                    CmdSrv = New SqlCommand(StringaSql, CnSrv)
                    CmdSrv.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDArea", SIDArea.ToString)
                    Try
                        ReadSrv = CmdSrv.ExecuteReader
                    Catch ex As Exception
                        ErroreLettura = True
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreLettura Then

                        With ReadSrv

                            If .HasRows Then

                                .Read()
                                DescrizioneArea = Trim(.GetString(0))
                                EliminatoArea = False

                            Else

                                ' A missing row and a failed query both set EliminatoArea and so
                                ' both turn the node red. Only the text tells the two apart.
                                DescrizioneArea = "... " & My.Resources.non_recuperabile & " ..."
                                EliminatoArea = True

                            End If

                            .Close()

                        End With

                    Else ' ErroreLettura

                        DescrizioneArea = My.Resources.ACCESSO_NEGATO
                        EliminatoArea = True

                    End If

                    ErroreLettura = False

                    ' Each level is filtered by the full chain of parent keys, so a site is found
                    ' only under the same organization and area. A site that has moved to another
                    ' area counts as not found.
                    StringaSql = "Select DescrizioneSito"
                    StringaSql &= " from Siti"
                    StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSql &= "   and SIDArea = @SIDArea"
                    StringaSql &= "   and SIDSito = @SIDSito"
                    CmdSrv = New SqlCommand(StringaSql, CnSrv)
                    CmdSrv.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDArea", SIDArea.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDSito", SIDSito.ToString)
                    Try
                        ReadSrv = CmdSrv.ExecuteReader
                    Catch ex As Exception
                        ErroreLettura = True
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreLettura Then

                        With ReadSrv

                            If .HasRows Then

                                .Read()
                                DescrizioneSito = Trim(.GetString(0))
                                EliminatoSito = False

                            Else

                                DescrizioneSito = "... " & My.Resources.non_recuperabile & " ..."
                                EliminatoSito = True

                            End If

                            .Close()

                        End With

                    Else ' ErroreLettura

                        DescrizioneSito = My.Resources.ACCESSO_NEGATO
                        EliminatoSito = True

                    End If

                    ErroreLettura = False

                    ' The building is matched on organization, area, site and building ids
                    ' together.
                    StringaSql = "Select DescrizioneBuilding"
                    StringaSql &= " from Buildings"
                    StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSql &= "   and SIDArea = @SIDArea"
                    StringaSql &= "   and SIDSito = @SIDSito"
                    StringaSql &= "   and SIDBuilding = @SIDBuilding"
                    CmdSrv = New SqlCommand(StringaSql, CnSrv)
                    CmdSrv.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDArea", SIDArea.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDSito", SIDSito.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDBuilding", SIDBuilding.ToString)
                    Try
                        ReadSrv = CmdSrv.ExecuteReader
                    Catch ex As Exception
                        ErroreLettura = True
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreLettura Then

                        With ReadSrv

                            If .HasRows Then

                                .Read()
                                DescrizioneBuilding = Trim(.GetString(0))
                                EliminatoBuilding = False

                            Else

                                DescrizioneBuilding = "... " & My.Resources.non_recuperabile & " ..."
                                EliminatoBuilding = True

                            End If

                            .Close()

                        End With

                    Else ' ErroreLettura

                        DescrizioneBuilding = My.Resources.ACCESSO_NEGATO
                        EliminatoBuilding = True

                    End If

                    ErroreLettura = False

                    ' The floor is matched on the four parent keys plus its own id.
                    StringaSql = "Select DescrizionePiano"
                    StringaSql &= " from Piani"
                    StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSql &= "   and SIDArea = @SIDArea"
                    StringaSql &= "   and SIDSito = @SIDSito"
                    StringaSql &= "   and SIDBuilding = @SIDBuilding"
                    StringaSql &= "   and SIDPiano = @SIDPiano"
                    CmdSrv = New SqlCommand(StringaSql, CnSrv)
                    CmdSrv.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDArea", SIDArea.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDSito", SIDSito.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDBuilding", SIDBuilding.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDPiano", SIDPiano.ToString)
                    Try
                        ReadSrv = CmdSrv.ExecuteReader
                    Catch ex As Exception
                        ErroreLettura = True
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreLettura Then

                        With ReadSrv

                            If .HasRows Then

                                .Read()
                                DescrizionePiano = Trim(.GetString(0))
                                EliminatoPiano = False

                            Else

                                DescrizionePiano = "... " & My.Resources.non_recuperabile & " ..."
                                EliminatoPiano = True

                            End If

                            .Close()

                        End With

                    Else ' ErroreLettura

                        DescrizionePiano = My.Resources.ACCESSO_NEGATO
                        EliminatoPiano = True

                    End If

                    ErroreLettura = False

                    ' The room is the deepest level, matched on all five ancestor keys plus its
                    ' own id.
                    StringaSql = "Select DescrizioneRoom"
                    StringaSql &= " from Rooms"
                    StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSql &= "   and SIDArea = @SIDArea"
                    StringaSql &= "   and SIDSito = @SIDSito"
                    StringaSql &= "   and SIDBuilding = @SIDBuilding"
                    StringaSql &= "   and SIDPiano = @SIDPiano"
                    StringaSql &= "   and SIDRoom = @SIDRoom"
                    CmdSrv = New SqlCommand(StringaSql, CnSrv)
                    CmdSrv.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDArea", SIDArea.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDSito", SIDSito.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDBuilding", SIDBuilding.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDPiano", SIDPiano.ToString)
                    CmdSrv.Parameters.AddWithValue("@SIDRoom", SIDRoom.ToString)
                    Try
                        ReadSrv = CmdSrv.ExecuteReader
                    Catch ex As Exception
                        ErroreLettura = True
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreLettura Then

                        With ReadSrv

                            If .HasRows Then

                                .Read()
                                DescrizioneRoom = Trim(.GetString(0))
                                EliminatoRoom = False

                            Else

                                DescrizioneRoom = "... " & My.Resources.non_recuperabile & " ..."
                                EliminatoRoom = True

                            End If

                            .Close()

                        End With

                    Else ' ErroreLettura

                        DescrizioneRoom = My.Resources.ACCESSO_NEGATO
                        EliminatoRoom = True

                    End If

                End If

            End If

            ' The tree is always rebuilt from scratch. Nodes from an earlier call do not survive,
            ' so any reference kept to them refers to detached nodes afterwards.
            Albero.Nodes.Clear()

            'Organizzazione
            NodoPadre = New TreeNode

            ' IndexOfKey returns -1 when the key is not in the image list, which leaves the node
            ' without a matching image.
            NodoPadre.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
            NodoPadre.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
            NodoPadre.Text = DescrizioneOrganizzazione
            Albero.Nodes.Add(NodoPadre)

            NodoPadre.Expand()

            ' The Guids are compared through their string forms. Hardware with GUID_SISTEMA as its
            ' area gets a Carico or Scarico node instead of the location chain. A not-found
            ' hardware has GUID_NULLO as its area and still gets the chain, with placeholder
            ' texts.
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then

                ' The workstation properties button is enabled only when the database version is
                ' above 3.0.0. This check runs only on the branch where a real location chain
                ' exists.
                If VersioneDataBase_internal <= New Version(3, 0, 0) Then

                    ButtonProprietàPostazione.Enabled = False

                Else

                    ButtonProprietàPostazione.Enabled = True

                End If

                ' Area
                NodoCorrente = New TreeNode

                NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                NodoCorrente.Text = DescrizioneArea
                If EliminatoArea Then
                    NodoCorrente.ForeColor = Color.Red
                End If
                NodoPadre.Nodes.Add(NodoCorrente)

                NodoPadre.Expand()

                ' Sito
                NodoPadre = NodoCorrente
                NodoCorrente = New TreeNode
                NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                NodoCorrente.Text = DescrizioneSito
                If EliminatoSito Then
                    NodoCorrente.ForeColor = Color.Red
                End If
                NodoPadre.Nodes.Add(NodoCorrente)
                NodoPadre.Expand()

                ' Building
                NodoPadre = NodoCorrente
                NodoCorrente = New TreeNode
                NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                NodoCorrente.Text = DescrizioneBuilding
                If EliminatoBuilding Then
                    NodoCorrente.ForeColor = Color.Red
                End If
                NodoPadre.Nodes.Add(NodoCorrente)
                NodoPadre.Expand()

                ' Piano
                NodoPadre = NodoCorrente
                NodoCorrente = New TreeNode
                NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                NodoCorrente.Text = DescrizionePiano
                If EliminatoPiano Then
                    NodoCorrente.ForeColor = Color.Red
                End If
                NodoPadre.Nodes.Add(NodoCorrente)
                NodoPadre.Expand()

                ' Room
                NodoPadre = NodoCorrente
                NodoCorrente = New TreeNode
                NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                NodoCorrente.Text = DescrizioneRoom
                If EliminatoRoom Then
                    NodoCorrente.ForeColor = Color.Red
                End If
                NodoPadre.Nodes.Add(NodoCorrente)
                NodoPadre.Expand()

                ' Postazione
                NodoPadre = NodoCorrente
                NodoCorrente = New TreeNode
                NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                NodoCorrente.Text = DescrizionePostazione
                If EliminatoPostazione Then
                    NodoCorrente.ForeColor = Color.Red
                End If
                NodoPadre.Nodes.Add(NodoCorrente)
                NodoPadre.Expand()

                NodoPadre = NodoCorrente

                ' The workstation node is kept in NodoAlberoPostazione so that other code can
                ' reach it. On the Carico and Scarico branch this field is not updated.
                NodoAlberoPostazione = NodoCorrente

            Else

                ' Hardware without a physical location has no workstation properties to open.
                ButtonProprietàPostazione.Enabled = False

                ' GUID_POSTAZIONE_CARICO selects the Carico node. Every other workstation id under
                ' GUID_SISTEMA falls through to Scarico, and either node becomes the parent of the
                ' hardware node.
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    ' Carico
                    NodoCorrente = New TreeNode

                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARICO)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARICO)
                    NodoCorrente.Text = My.Resources.Carico
                    NodoPadre.Nodes.Add(NodoCorrente)

                    NodoPadre.Expand()
                    NodoPadre = NodoCorrente
                Else
                    ' Scarico
                    NodoCorrente = New TreeNode
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SCARICO)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SCARICO)
                    NodoCorrente.Text = My.Resources.Scarico
                    NodoPadre.Nodes.Add(NodoCorrente)
                    NodoPadre.Expand()
                    NodoPadre = NodoCorrente
                End If

            End If

            ' This call runs before StringaHardwareCorrente is read for the hardware node text, so
            ' that text is whatever Icone_internal holds once the call returns.
            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)

            ' Hardware
            NodoCorrente = New TreeNode

            ' The icon comes from the hardware type. A deleted or unreadable hardware passes
            ' GUID_NULLO as its type.
            TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware)
            NodoCorrente.SelectedImageIndex = TipoIcona
            NodoCorrente.ImageIndex = TipoIcona

            NodoCorrente.Text = Icone_internal.StringaHardwareCorrente
            ' Object actions stay disabled for hardware that could not be read or was not found,
            ' and the node turns red the same way the location levels do.
            If HardwareEliminato Or HardwareNonTrovato Then
                NodoCorrente.ForeColor = Color.Red
                ButtonProprietàOggetto.Enabled = False
                ButtonSpostaOggetto.Enabled = False
                ButtonScaricaOggetto.Enabled = False
            Else
                ButtonProprietàOggetto.Enabled = True
                ButtonSpostaOggetto.Enabled = True
                ButtonScaricaOggetto.Enabled = True
            End If
            ' NodoPadre is the workstation node, the Carico or Scarico node, or the organization
            ' root, depending on the branch taken above.
            NodoPadre.Nodes.Add(NodoCorrente)

            NodoPadre.Expand()

            ' The connection is closed only inside the success branch, because on a failed open
            ' there is nothing to close.
            CnSrv.Close()

        End If

    End Sub

    ''' <summary>
    ''' Marks the control as modified and raises ValoriDaModificare. This happens only when a server
    ''' name is set and the window is not loading, so values assigned during loading do not count as
    ''' user edits.
    ''' </summary>
    Private Sub ModificaValori()

        If Trim(NomeServer_internal) <> "" Then

            If Not FinestraInCaricamento Then

                OggettoModificato = True

                RaiseEvent ValoriDaModificare()

            End If

        End If


    End Sub

    ''' <summary>
    ''' Draws one rectangle per coverage period of the given contract and coverage onto a fresh copy
    ''' of a hidden template image. The column is chosen by weekday and the vertical span by start
    ''' and end time. A failed query shows the forbidden template and disables the coverage combo. A
    ''' failed connection leaves the chart as it was.
    ''' </summary>
    Private Sub DisegnaGrafico(Organizzazione As Guid, Contratto As Guid, Copertura As Guid)

        Dim CnGrafico As SqlConnection
        Dim CmdGrafico As SqlCommand
        Dim ReadGrafico As SqlDataReader = Nothing
        Dim ErroreLettura As Boolean
        Dim ErroreConnessione As Boolean
        Dim StringaErrore As String

        Dim StringaSql As String


        Dim TipoGiornoSettimana As Byte
        Dim DaOra As DateTime
        Dim AOra As DateTime

        Dim OraPestaFisicaInizio As Long
        Dim OraPestaFisicaFine As Long

        Dim TimeStampInizioInFlottanteScalato As Single
        Dim TimeStampFineInFlottanteScalato As Single

        Dim PestaAOraLogicaInizioInFlottanteScalato As Single
        Dim PestaAOraLogicaFineInFlottanteScalato As Single

        Dim ScalaTimeStampAPesta As Double

        Dim CoordinataX As Long
        Dim AltezzaColonnaPixel As Integer
        Dim LarghezzaColonnaPixel As Integer
        Dim CoordinataXInizioPesta As Integer

        Dim CoordinataYInizioPesta As Long
        Dim CoordinataYFinePesta As Long
        Dim CoordinataXFinePesta As Long

        CnGrafico = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CnGrafico.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then


            ' These fix the chart geometry in pixels: a day spans rows 15 to 83, the first column
            ' starts at x 43, columns are 22 wide, and each rectangle is 11 wide.
            OraPestaFisicaInizio = 15
            OraPestaFisicaFine = 83

            AltezzaColonnaPixel = 43
            LarghezzaColonnaPixel = 22
            CoordinataXInizioPesta = 11

            ' Maps minutes of the day onto the 68-pixel vertical span: 68 / 1440 is about 0.0472
            ' pixels per minute.
            ScalaTimeStampAPesta = (OraPestaFisicaFine - OraPestaFisicaInizio) / 1440

            StringaSql = "Select GiornoDellaSettimana, OraInizio, OraFine"
            StringaSql &= " from ContrattiTipiCoperturaPeriodi"
            StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSql &= "   and SIDContratto = @SIDContratto"
            StringaSql &= "   and SIDCopertura = @SIDCopertura"
            ' The periods are drawn in order of weekday and start time. Overlapping periods are
            ' simply drawn over one another.
            StringaSql &= " order by GiornoDellaSettimana, OraInizio"

            CmdGrafico = New SqlCommand(StringaSql, CnGrafico)
            CmdGrafico.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            CmdGrafico.Parameters.AddWithValue("@SIDContratto", Contratto.ToString)
            CmdGrafico.Parameters.AddWithValue("@SIDCopertura", Copertura.ToString)
            Try
                ReadGrafico = CmdGrafico.ExecuteReader
            Catch ex As Exception
                ErroreLettura = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreLettura Then

                ' The chart is reset to a clone of the hidden template before any drawing. The old
                ' image is disposed only after it has been replaced, so the PictureBox never holds
                ' a disposed image.
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                PictureBoxGrafico.Image = CType(PictureBoxGraficoNascosto.Image.Clone, Image)
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()

                With ReadGrafico

                    If .HasRows Then

                        While .Read

                            ' The weekday is read as a byte and used as a one-based column number.
                            ' Only the time parts of the two DateTime values matter below.
                            TipoGiornoSettimana = .GetByte(0)
                            DaOra = .GetDateTime(1)
                            AOra = .GetDateTime(2)

                            ' Times are converted to minutes since midnight, from 0 to 1439. For
                            ' example, 08:30 gives 510.
                            TimeStampInizioInFlottanteScalato = DaOra.Hour * 60 + DaOra.Minute
                            TimeStampFineInFlottanteScalato = AOra.Hour * 60 + AOra.Minute

                            ' An end at exactly midnight with a different start means the end of
                            ' the day, so 0 becomes 1440 and the rectangle reaches the bottom row,
                            ' 83. A period with equal start and end stays at zero height.
                            If (AOra <> DaOra) And (TimeStampFineInFlottanteScalato = 0) Then
                                TimeStampFineInFlottanteScalato = 1440
                            End If

                            ' For example, 510 minutes gives 510 × 0.0472 + 15 = 39.08, and an
                            ' 18:00 end gives 1080 × 0.0472 + 15 = 66.
                            PestaAOraLogicaInizioInFlottanteScalato = (TimeStampInizioInFlottanteScalato * ScalaTimeStampAPesta) + OraPestaFisicaInizio
                            PestaAOraLogicaFineInFlottanteScalato = (TimeStampFineInFlottanteScalato * ScalaTimeStampAPesta) + OraPestaFisicaInizio

                            ' For weekday 3, the left edge is 43 + 2 × 22 = 87 and the right edge
                            ' is 87 + 11 = 98.
                            CoordinataX = AltezzaColonnaPixel + (TipoGiornoSettimana - 1) * LarghezzaColonnaPixel

                            ' CLng rounds to the nearest integer, with halves going to the even
                            ' neighbour, so 39.08 becomes row 39.
                            CoordinataYInizioPesta = CLng(PestaAOraLogicaInizioInFlottanteScalato)
                            CoordinataXFinePesta = AltezzaColonnaPixel + (TipoGiornoSettimana - 1) * LarghezzaColonnaPixel + CoordinataXInizioPesta
                            CoordinataYFinePesta = CLng(PestaAOraLogicaFineInFlottanteScalato)

                            ' The rectangle is drawn directly into the image now shown by
                            ' PictureBoxGrafico, using magenta and black.
                            DisegnaRettangolo(PictureBoxGrafico.Image, CoordinataX, CoordinataYInizioPesta, CoordinataXFinePesta, CoordinataYFinePesta, Color.Magenta, Color.Black)
                        End While

                    End If

                    .Close()

                End With

            Else ' ErroreLettura

                ' On a query error the chart shows the forbidden template and the coverage combo
                ' is disabled. Here the previous image is replaced without being disposed first.
                ImageComboTipiCopertura.Enabled = False
                PictureBoxGrafico.Image = CType(PictureBoxGraficoNascostoVietato.Image.Clone, Image)

            End If


            ' The connection is closed whether the query succeeded or failed, but only once it has
            ' actually opened.
            CnGrafico.Close()

        End If

    End Sub

#End Region

End Class
