' Loads three views of a support call into the control's shared fields and on-screen controls.
' CaricaServiziAccessori fills GridServiziAccessori with the accessory services recorded for the
' call. CaricaMappa reads the call's hardware row and walks its location chain through the
' Postazioni, Aree, Siti, Buildings, Piani and Rooms tables to rebuild the Albero tree and the
' warranty label. DisegnaGrafico paints a contract's coverage periods as rectangles on
' PictureBoxGrafico. Each method opens its own SqlConnection from NomeServer_internal and
' NomeDataBase_internal and shows a failed query as "access denied" text instead of raising it.
' The methods read class fields such as SIDOrganizzazione and SIDHardware, which must be set
' before they are called.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures.SP
Imports LanleRix.IconeHardware.Icone

Partial Public Class ModificaChiamata250
    Inherits System.Windows.Forms.UserControl

#Region "Controlli"

#End Region

#Region "Parametri form"

#End Region

#Region "Parametri chiamata"

#End Region

#Region "Parametri hardware"


#End Region


#Region "Parametri contratto selezionato"

#End Region

#Region "Caricamento servizi accessori"

    ''' <summary>
    ''' Rebuilds GridServiziAccessori from StoricoChiamateServiziAccessori joined to
    ''' ServiziAccessori, for the call keyed by SIDOrganizzazione, AnnoRiferimento and
    ''' NumeroChiamata. A connection failure leaves the grid untouched, and a query failure replaces
    ''' it with a single error row. The loop stores each row into the class fields
    ''' SIDServizioAccessorio, DescrizioneServizioAccessorio and QuantitàServizioAccessorio. After a
    ''' successful load those fields therefore hold the last row in description order, and they are
    ''' unchanged when no row is found.
    ''' </summary>
    Private Sub CaricaServiziAccessori()

        ' Caricamento dei servizi accessori registrati per la chiamata

        ' Definizione di variabili per la connessione
        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean = False
        Dim ErroreLettura As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String = ""

        ' Definizione di variabili per la gestione dell'oggetto "GridServiziAccessori"
        Dim RigaAggiunta As Integer = 0

        ' Definizione della connessione

        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' Apertura della connessione

        Try
            ' A failed Open only sets ErroreConnessione and keeps the message. The grid is then
            ' not cleared, so it keeps whatever it showed before.
            ConnessioneDB.Open()
            Exit Try
        Catch exception As Exception
            ErroreConnessione = True
            DescrizioneErrore = exception.Message
        End Try

        ' Caricamento della griglia

        If ErroreConnessione = False Then

            ' Azzeramento della griglia
            GridServiziAccessori.Rows.Clear()

            ' Composizione del comando SQL
            Istruzione = "Select ServiziAccessori.SIDServizioAccessorio, ServiziAccessori.DescrizioneServizioAccessorio,"
            ' The join matches on both SIDOrganizzazione and SIDServizioAccessorio, so a service
            ' with the same SID in another organisation is not matched. Sorting by description
            ' fixes the order in which rows are added to the grid.
            Istruzione = Istruzione & " StoricoChiamateServiziAccessori.ServizioAccessorioQuantità"
            Istruzione = Istruzione & " from StoricoChiamateServiziAccessori"
            Istruzione = Istruzione & " inner join ServiziAccessori"
            Istruzione = Istruzione & "   on (StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione"
            Istruzione = Istruzione & "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio)"
            Istruzione = Istruzione & " where StoricoChiamateServiziAccessori.SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione = Istruzione & "   and StoricoChiamateServiziAccessori.AnnoRiferimento = @AnnoRiferimento"
            Istruzione = Istruzione & "   and StoricoChiamateServiziAccessori.NumeroChiamata = @NumeroChiamata"
            Istruzione = Istruzione & " order by DescrizioneServizioAccessorio"

            ' Definizione del comando
            ComandoDB = New SqlCommand(Istruzione, ConnessioneDB)
            ' The call keys are bound as parameters rather than concatenated into the SQL text.
            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoDB.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
            ComandoDB.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

            ' Esecuzione del comando e creazione del datareader
            Try
                ' If ExecuteReader throws, DataReader stays Nothing and ErroreLettura sends
                ' control to the error-row branch, so the With block below is only entered with a
                ' reader.
                DataReader = ComandoDB.ExecuteReader
                Exit Try
            Catch exception As Exception
                ErroreLettura = True
                DescrizioneErrore = exception.Message
            End Try

            If ErroreLettura = False Then

                With DataReader

                    ' When HasRows is False the grid stays empty after the Clear above, and the
                    ' reader is still closed.
                    If (.HasRows) Then

                        ' Caricamento dei dati
                        Do While .Read()

                            ' Scorrimento del datareader e impostazione delle variabili
                            SIDServizioAccessorio = .GetGuid(0)
                            ' Each selected column must be non-NULL, because the typed getters
                            ' throw on NULL. Trim removes padding from the description before it
                            ' is shown.
                            DescrizioneServizioAccessorio = Trim(.GetString(1))
                            ' GetInt16 requires the quantity column to be a 16-bit integer; the
                            ' value goes into the Quantità cell as is.
                            QuantitàServizioAccessorio = .GetInt16(2)

                            ' Inserimento della riga nella griglia
                            RigaAggiunta = GridServiziAccessori.Rows.Add()

                            ' Impostazione delle proprietà della riga appena inserita
                            With GridServiziAccessori.Rows(RigaAggiunta)

                                ' Descrizione
                                GridServiziAccessori(GridServiziAccessori.Columns("DescrizioneServizio").Index, RigaAggiunta).Value = DescrizioneServizioAccessorio

                                ' Quantità
                                GridServiziAccessori(GridServiziAccessori.Columns("Quantità").Index, RigaAggiunta).Value = QuantitàServizioAccessorio

                                ' SID
                                GridServiziAccessori(GridServiziAccessori.Columns("SID").Index, RigaAggiunta).Value = SIDServizioAccessorio

                            End With

                        Loop

                    End If

                    .Close()

                End With

            Else

                ' Error branch: the grid is emptied and gets one row, with the access-denied
                ' resource text under DescrizioneServizio and the exception message under
                ' Quantità.
                GridServiziAccessori.Rows.Clear()
                ' A white selection background keeps the error row from being painted in the
                ' normal selection colour when it is selected.
                GridServiziAccessori.DefaultCellStyle.SelectionBackColor = Color.White

                RigaAggiunta = GridServiziAccessori.Rows.Add()

                Dim RiferimentoRiga As DataGridViewRow = GridServiziAccessori.Rows(RigaAggiunta)

                With RiferimentoRiga

                    ' Descrizione
                    Dim Cella As DataGridViewCell = .Cells("DescrizioneServizio")
                    ' A bold copy of the grid font and red selection text mark this row as an
                    ' error message rather than data.
                    Cella.Value = My.Resources.ACCESSO_NEGATO
                    Cella.Style.Font = New Font(GridServiziAccessori.Font, FontStyle.Bold)
                    Cella.Style.SelectionForeColor = Color.Red

                    ' Errore
                    Dim Cella1 As DataGridViewCell = .Cells("Quantità")
                    ' The Quantità column carries the exception text here, so code reading that
                    ' column must expect a string in this row instead of a number.
                    Cella1.Value = DescrizioneErrore
                    Cella1.Style.SelectionForeColor = Color.Black

                End With

            End If

        End If

        ' Chiusura della connessione

        ConnessioneDB.Close()

    End Sub

#End Region

#Region "Caricamento treeview"

    ''' <summary>
    ''' Reads the hardware row for SIDHardware, derives its warranty state into LabelGaranzia, looks
    ''' up each location level, then rebuilds Albero from the organisation down to the hardware
    ''' node. Two flags drive the later steps: CaricamentoMappa becomes True when the hardware query
    ''' throws, and HardwareEliminato when it returns no row. When either flag is set, the location
    ''' lookups are skipped, the hardware node turns red and the three object buttons are disabled.
    ''' If the connection cannot be opened, nothing on screen changes.
    ''' </summary>
    Private Sub CaricaMappa()

        ' Composizione della mappa della posizione dell'hardware e dello stato della garanzia

        ' Definizione di variabili per la gestione della connessione
        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim ErroreLettura As Boolean
        Dim Istruzione As String
        Dim DescrizioneErrore As String = ""

        ' Impostazione latch errore nella creazione dell'oggetto chiamata
        Dim ErroreLettura_Postazione As Boolean = False
        ' One flag per location level, set True only when that level's query throws; it colours
        ' the matching tree node red. A level whose query returns no row keeps its flag False and
        ' keeps its previous description text.
        Dim ErroreLettura_Area As Boolean = False
        Dim ErroreLettura_Sito As Boolean = False
        Dim ErroreLettura_Building As Boolean = False
        Dim ErroreLettura_Piano As Boolean = False
        Dim ErroreLettura_Room As Boolean = False
        ' True only when the hardware query itself failed. It is read later to choose the warranty
        ' text and to disable the buttons.
        Dim CaricamentoMappa As Boolean = False
        ' Declared without a value, so it holds the Boolean default False when the hardware query
        ' throws; only the no-row branch sets it True.
        Dim HardwareEliminato As Boolean

        ' Definizione della data di scadenza della garanzia
        Dim DataScadenzaGaranziaEffettiva As Date

        ' Definizione della connessione
        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' Apertura della connessione
        Try
            ConnessioneDB.Open()
            Exit Try
        Catch exception As Exception
            ErroreConnessione = True
            DescrizioneErrore = exception.Message
        End Try

        ' Caricamento della gerarchia

        ' Verifica se è stata superata la connessione al database
        If ErroreConnessione = False Then

            ' Caricamento dell'hardware

            ' Impostazione delle variabili di ciclo
            Istruzione = "Select SIDPostazione, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
            ' Besides the warranty start and length, the Hardware row supplies SIDPostazione,
            ' which keys the location lookups, and SIDTipoHardware, which later picks the node
            ' icon.
            Istruzione = Istruzione & " DescrizioneHardware, SIDTipoHardware"
            Istruzione = Istruzione & " from Hardware"
            Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione = Istruzione & "   and SIDHardware = @SIDHardware"

            ComandoDB = New SqlCommand(Istruzione, ConnessioneDB)
            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoDB.Parameters.AddWithValue("@SIDHardware", SIDHardware)

            ' Esecuzione del comando e creazione del datareader
            Try
                DataReader = ComandoDB.ExecuteReader
                Exit Try
            Catch exception As Exception
                ErroreLettura = True
                DescrizioneErrore = exception.Message
            End Try

            ' After a successful query, a row means the hardware exists. No row is treated as
            ' deleted hardware: every location description gets the not-recoverable text and every
            ' location SID gets GUID_NULLO.
            If ErroreLettura = False Then
                With DataReader

                    If (.HasRows) Then

                        ' Impostazione delle variabili
                        .Read()
                        ' Only the first row is read. Because the duration is read with GetByte,
                        ' it can only range from 0 to 255 months.
                        SIDPostazione = .GetGuid(0)
                        DataDecorrenzaGaranzia = .GetDateTime(1)
                        DurataGaranziaMesi = .GetByte(2)
                        DescrizioneHardware = Trim(.GetString(3))
                        SIDTipoHardware = .GetGuid(4)

                        ' Expiry is the start date plus DurataGaranziaMesi months. For example, a
                        ' 24-month warranty ends on the same day two years after it starts, and a
                        ' duration of 0 makes the expiry equal to the start.
                        DataScadenzaGaranziaEffettiva = DateAdd(DateInterval.Month, DurataGaranziaMesi, DataDecorrenzaGaranzia)
                        HardwareEliminato = False
                        CaricamentoMappa = False

                    Else

                        ' Impostazione delle variabili
                        DataDecorrenzaGaranzia = DATA_DUMMY
                        ' DATA_DUMMY marks a missing date; the warranty block below tests for it
                        ' to pick the deleted or denied text instead of computing an expiry.
                        DurataGaranziaMesi = 0
                        DataScadenzaGaranziaEffettiva = DATA_DUMMY
                        ' No description can be read for a missing row, so the label shows the
                        ' deleted resource text followed by the raw SID.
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
                        ' With this flag set, the location queries are skipped, and the tree
                        ' branch is chosen from the GUID_NULLO values assigned just above.
                        HardwareEliminato = True

                    End If

                    .Close()

                End With

            Else

                ' Impostazione delle variabili
                DataDecorrenzaGaranzia = DATA_DUMMY
                ' Query failure gives the same placeholders as the deleted case, with two
                ' differences: the hardware description becomes the access-denied text, and the
                ' SID location fields keep their earlier values.
                DurataGaranziaMesi = 0
                DataScadenzaGaranziaEffettiva = DATA_DUMMY
                SIDTipoHardware = GUID_NULLO
                DescrizioneArea = "... " & My.Resources.non_recuperabile & " ..."
                DescrizioneSito = "... " & My.Resources.non_recuperabile & " ..."
                DescrizioneBuilding = "... " & My.Resources.non_recuperabile & " ..."
                DescrizionePiano = "... " & My.Resources.non_recuperabile & " ..."
                DescrizioneRoom = "... " & My.Resources.non_recuperabile & " ..."
                DescrizionePostazione = "... " & My.Resources.non_recuperabile & " ..."
                DescrizioneHardware = My.Resources.ACCESSO_NEGATO
                ' Marks the failed hardware read; HardwareEliminato stays False on this path.
                CaricamentoMappa = True

            End If

            ' Verifica se la data di decorrenza della garanzia è un giorno effettivo
            If DataDecorrenzaGaranzia <> DATA_DUMMY Then

                ' Verica se l'hardware è in garanzia
                If DataScadenzaGaranziaEffettiva > Date.Today Then
                    ' Still under warranty, meaning the expiry is later than the start of today:
                    ' the label is red and shows the expiry in the long date-time format. An
                    ' expiry exactly at today's midnight already counts as expired.
                    LabelGaranzia.Text = My.Resources.Hardware_in_garanzia_fino_a & " " & Format(DataScadenzaGaranziaEffettiva, FormatoDataOraLunga_internal)
                    LabelGaranzia.ForeColor = Color.Red
                Else
                    ' Expired: with a positive duration the label gives the expiry date. With 0
                    ' months the expiry equals the start date, so only the generic expired text is
                    ' shown.
                    If DurataGaranziaMesi > 0 Then
                        LabelGaranzia.Text = My.Resources.Garanzia_scaduta_il & " " & Format(DataScadenzaGaranziaEffettiva, FormatoDataOraLunga_internal)
                    Else
                        LabelGaranzia.Text = My.Resources.Garanzia_scaduta
                    End If
                    LabelGaranzia.ForeColor = Color.Black
                End If

            ElseIf CaricamentoMappa = False And HardwareEliminato = False Then

                ' Garanzia non presente
                LabelGaranzia.Text = My.Resources.Garanzia_non_presente
                ' Reached when the hardware row was read but its stored start date equals
                ' DATA_DUMMY, so no warranty is recorded.
                LabelGaranzia.ForeColor = Color.Black

            ElseIf CaricamentoMappa = True Then

                ' Accesso impedito
                LabelGaranzia.Text = My.Resources.ACCESSO_NEGATO
                ' The hardware query failed, so the warranty label repeats the access-denied text
                ' in red.
                LabelGaranzia.ForeColor = Color.Red

            Else

                ' Hardware eliminato
                LabelGaranzia.Text = My.Resources.Garanzia_non_recuperabile
                ' Remaining case, a missing hardware row: the warranty cannot be recovered.
                LabelGaranzia.ForeColor = Color.Black

            End If

            ' Caricamento della gerarchia solamente se l'hardware è stato letto correttamente
            If HardwareEliminato = False And CaricamentoMappa = False Then

                ' Caricamento della postazione dell'hardware selezionato

                ErroreLettura = False

                ' Impostazione delle variabili di ciclo
                Istruzione = "Select DescrizionePostazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
                ' This lookup runs only when the hardware row was read; ErroreLettura is reset
                ' just before it. The Postazioni row gives the workstation description and the SID
                ' of every higher level, which the following queries use as keys.
                Istruzione = Istruzione & " from Postazioni"
                Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                Istruzione = Istruzione & "   and SIDPostazione = @SIDPostazione"

                ComandoDB = New SqlCommand(Istruzione, ConnessioneDB)
                ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoDB.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

                ' Esecuzione del comando e creazione del datareader
                Try
                    DataReader = ComandoDB.ExecuteReader
                    Exit Try
                Catch exception As Exception
                    ErroreLettura = True
                    DescrizioneErrore = exception.Message
                End Try

                ' An empty result leaves ErroreLettura_Postazione False and every SID field
                ' unchanged. The area-to-room lookups then still run with the values those fields
                ' already held.
                If ErroreLettura = False Then
                    With DataReader

                        If (.HasRows) Then

                            ' Scorrimento del datareader e impostazione delle variabili
                            .Read()
                            DescrizionePostazione = Trim(.GetString(0))
                            SIDArea = .GetGuid(1)
                            SIDSito = .GetGuid(2)
                            SIDBuilding = .GetGuid(3)
                            SIDPiano = .GetGuid(4)
                            SIDRoom = .GetGuid(5)

                            ' Cambio di flag di errore lettura
                            ErroreLettura_Postazione = False

                            ' Chiusura della connessione ai dati
                            .Close()

                        End If

                    End With

                Else

                    ' Impostazione delle variabili
                    SIDTipoHardware = GUID_NULLO
                    ' On a failed Postazioni query, the workstation node shows access denied and
                    ' the higher levels show not-recoverable text. Setting the flag stops the
                    ' level lookups.
                    DescrizioneArea = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizioneSito = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizioneBuilding = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizionePiano = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizioneRoom = "... " & My.Resources.non_recuperabile & " ..."
                    DescrizionePostazione = My.Resources.ACCESSO_NEGATO
                    ErroreLettura_Postazione = True

                End If

                ' Each level query filters by all of its ancestor SIDs. A level whose parents do
                ' not match therefore returns no row and keeps its previous description.
                If ErroreLettura_Postazione = False Then

                    ' Caricamento dell'area dell'hardware selezionato

                    ' Impostazione delle variabili di ciclo
                    Istruzione = "Select DescrizioneArea"
                    ' The area lookup does not reset ErroreLettura first. It relies on the flag
                    ' still being False, which holds because this block is reached only when the
                    ' Postazioni query did not throw.
                    Istruzione = Istruzione & " from Aree"
                    Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Istruzione = Istruzione & "   and SIDArea = @SIDArea"

                    ComandoDB = New SqlCommand(Istruzione, ConnessioneDB)
                    ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoDB.Parameters.AddWithValue("@SIDArea", SIDArea)

                    ' Esecuzione del comando e creazione del datareader
                    Try
                        DataReader = ComandoDB.ExecuteReader
                        Exit Try
                    Catch exception As Exception
                        ErroreLettura = True
                        DescrizioneErrore = exception.Message
                    End Try

                    If ErroreLettura = False Then
                        With DataReader

                            If (.HasRows) Then

                                ' Scorrimento del datareader e impostazione delle variabili
                                .Read()
                                DescrizioneArea = Trim(.GetString(0))

                                ' Impostazione dei flag di errore
                                ErroreLettura_Area = False

                                ' Chiusura della connessione ai dati
                                .Close()

                            End If

                        End With

                    Else

                        ' Impostazione delle variabili
                        DescrizioneArea = My.Resources.ACCESSO_NEGATO

                        ' Cambio di flag di errore lettura
                        ErroreLettura_Area = True

                    End If

                    ' Caricamento del sito dell'hardware selezionato

                    ErroreLettura = False

                    ' Impostazione delle variabili di ciclo
                    Istruzione = "Select DescrizioneSito"
                    ' From here on, each level resets ErroreLettura before running, so a failed
                    ' query at one level does not mark the next level as failed.
                    Istruzione = Istruzione & " from Siti"
                    Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Istruzione = Istruzione & "   and SIDArea = @SIDArea"
                    Istruzione = Istruzione & "   and SIDSito = @SIDSito"

                    ComandoDB = New SqlCommand(Istruzione, ConnessioneDB)
                    ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoDB.Parameters.AddWithValue("@SIDArea", SIDArea)
                    ComandoDB.Parameters.AddWithValue("@SIDSito", SIDSito)

                    ' Esecuzione del comando e creazione del datareader
                    Try
                        DataReader = ComandoDB.ExecuteReader
                        Exit Try
                    Catch exception As Exception
                        ErroreLettura = True
                        DescrizioneErrore = exception.Message
                    End Try

                    If ErroreLettura = False Then
                        With DataReader

                            If (.HasRows) Then

                                ' Scorrimento del datareader e impostazione delle variabili
                                .Read()
                                DescrizioneSito = Trim(.GetString(0))

                                ' Impostazione dei flag di errore
                                ErroreLettura_Sito = False

                                ' Chiusura della connessione ai dati
                                .Close()

                            End If

                        End With

                    Else

                        ' Impostazione delle variabili
                        DescrizioneSito = My.Resources.ACCESSO_NEGATO

                        ' Cambio di flag di errore lettura
                        ErroreLettura_Sito = True

                    End If

                    ' Caricamento del building dell'hardware selezionato

                    ErroreLettura = False

                    ' Impostazione delle variabili di ciclo
                    Istruzione = "Select DescrizioneBuilding"
                    ' Buildings adds SIDBuilding to the site's keys, and each deeper level adds
                    ' one more key, up to six for Rooms.
                    Istruzione = Istruzione & " from Buildings"
                    Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Istruzione = Istruzione & "   and SIDArea = @SIDArea"
                    Istruzione = Istruzione & "   and SIDSito = @SIDSito"
                    Istruzione = Istruzione & "   and SIDBuilding = @SIDBuilding"

                    ComandoDB = New SqlCommand(Istruzione, ConnessioneDB)
                    ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoDB.Parameters.AddWithValue("@SIDArea", SIDArea)
                    ComandoDB.Parameters.AddWithValue("@SIDSito", SIDSito)
                    ComandoDB.Parameters.AddWithValue("@SIDBuilding", SIDBuilding)

                    ' Esecuzione del comando e creazione del datareader
                    Try
                        DataReader = ComandoDB.ExecuteReader
                        Exit Try
                    Catch exception As Exception
                        ErroreLettura = True
                        DescrizioneErrore = exception.Message
                    End Try

                    If ErroreLettura = False Then

                        With DataReader

                            If (.HasRows) Then

                                ' Scorrimento del datareader e impostazione delle variabili
                                .Read()
                                DescrizioneBuilding = Trim(.GetString(0))

                                ' Impostazione dei flag di errore
                                ErroreLettura_Building = False

                                ' Chiusura della connessione ai dati
                                .Close()

                            End If

                        End With

                    Else

                        ' Impostazione delle variabili
                        DescrizioneBuilding = My.Resources.ACCESSO_NEGATO

                        ' Cambio di flag di errore lettura
                        ErroreLettura_Building = True

                    End If

                    ' Caricamento del piano dell'hardware selezionato

                    ErroreLettura = False

                    ' Impostazione delle variabili di ciclo
                    Istruzione = "Select DescrizionePiano"
                    Istruzione = Istruzione & " from Piani"
                    Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Istruzione = Istruzione & "   and SIDArea = @SIDArea"
                    Istruzione = Istruzione & "   and SIDSito = @SIDSito"
                    Istruzione = Istruzione & "   and SIDBuilding = @SIDBuilding"
                    Istruzione = Istruzione & "   and SIDPiano = @SIDPiano"

                    ComandoDB = New SqlCommand(Istruzione, ConnessioneDB)
                    ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoDB.Parameters.AddWithValue("@SIDArea", SIDArea)
                    ComandoDB.Parameters.AddWithValue("@SIDSito", SIDSito)
                    ComandoDB.Parameters.AddWithValue("@SIDBuilding", SIDBuilding)
                    ComandoDB.Parameters.AddWithValue("@SIDPiano", SIDPiano)

                    ' Esecuzione del comando e creazione del datareader
                    Try
                        DataReader = ComandoDB.ExecuteReader
                        Exit Try
                    Catch exception As Exception
                        ErroreLettura = True
                        DescrizioneErrore = exception.Message
                    End Try

                    If ErroreLettura = False Then

                        With DataReader

                            If (.HasRows) Then

                                ' Scorrimento del datareader e impostazione delle variabili
                                .Read()
                                DescrizionePiano = Trim(.GetString(0))

                                ' Impostazione dei flag di errore
                                ErroreLettura_Piano = False

                                ' Chiusura della connessione ai dati
                                .Close()

                            End If

                        End With

                    Else

                        ' Impostazione delle variabili
                        DescrizionePiano = My.Resources.ACCESSO_NEGATO

                        ' Cambio di flag di errore lettura
                        ErroreLettura_Piano = True

                    End If

                    ' Caricamento del room dell'hardware selezionato

                    ErroreLettura = False

                    ' Impostazione delle variabili di ciclo
                    Istruzione = "Select DescrizioneRoom"
                    Istruzione = Istruzione & " from Rooms"
                    Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Istruzione = Istruzione & "   and SIDArea = @SIDArea"
                    Istruzione = Istruzione & "   and SIDSito = @SIDSito"
                    Istruzione = Istruzione & "   and SIDBuilding = @SIDBuilding"
                    Istruzione = Istruzione & "   and SIDPiano = @SIDPiano"
                    Istruzione = Istruzione & "   and SIDRoom = @SIDRoom"

                    ComandoDB = New SqlCommand(Istruzione, ConnessioneDB)
                    ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoDB.Parameters.AddWithValue("@SIDArea", SIDArea)
                    ComandoDB.Parameters.AddWithValue("@SIDSito", SIDSito)
                    ComandoDB.Parameters.AddWithValue("@SIDBuilding", SIDBuilding)
                    ComandoDB.Parameters.AddWithValue("@SIDPiano", SIDPiano)
                    ComandoDB.Parameters.AddWithValue("@SIDRoom", SIDRoom)

                    ' Esecuzione del comando e creazione del datareader
                    Try
                        DataReader = ComandoDB.ExecuteReader
                        Exit Try
                    Catch exception As Exception
                        ErroreLettura = True
                        DescrizioneErrore = exception.Message
                    End Try

                    If ErroreLettura = False Then
                        With DataReader

                            If (.HasRows) Then

                                ' Scorrimento del datareader e impostazione delle variabili
                                .Read()
                                DescrizioneRoom = Trim(.GetString(0))

                                ' Impostazione dei flag di errore
                                ErroreLettura_Room = False

                                ' Chiusura della connessione ai dati
                                .Close()

                            End If

                        End With

                    Else

                        ' Impostazione delle variabili
                        DescrizioneRoom = My.Resources.ACCESSO_NEGATO

                        ' Cambio di flag di errore lettura
                        ErroreLettura_Room = True

                    End If

                End If

            End If

            ' Caricamento dell'albero

            ' Definizione delle variabili di pulitura albero
            Dim Ramo As TreeNode
            ' The tree is rebuilt from scratch. Ramo always points at the deepest node added so
            ' far, so each new RamoFiglio hangs under the previous level and the hardware node
            ' ends up under the last one.
            Dim RamoFiglio As TreeNode

            ' Pulitura dell'albero
            Albero.Nodes.Clear()

            ' Aggiunta del nodo dell'organizzazione
            Ramo = New TreeNode()
            ' Image indices are looked up by key in ImageListDinamica; IndexOfKey returns -1 for a
            ' missing key.
            Ramo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
            Ramo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
            Ramo.Text = DescrizioneOrganizzazione
            Albero.Nodes.Add(Ramo)
            Ramo.Expand()

            ' Verifica che i dati appartengano al database effettivo
            If SIDArea.ToString() <> GUID_SISTEMA.ToString Then

                ' Aggiunta dei nodi dell'area
                RamoFiglio = New TreeNode()
                ' The full location path is used when SIDArea differs from GUID_SISTEMA, compared
                ' through their string forms. Each parent is expanded as a child is added, so the
                ' whole path stays visible.
                RamoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                RamoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                RamoFiglio.Text = DescrizioneArea

                ' A red node marks a level whose own query threw; its text is then the
                ' access-denied resource.
                If ErroreLettura_Area = True Then
                    RamoFiglio.ForeColor = Color.Red
                End If

                Ramo.Nodes.Add(RamoFiglio)
                Ramo.Expand()

                ' Aggiunta dei nodi del sito
                Ramo = RamoFiglio
                RamoFiglio = New TreeNode()
                RamoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                RamoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                RamoFiglio.Text = DescrizioneSito
                If ErroreLettura_Sito = True Then
                    RamoFiglio.ForeColor = Color.Red
                End If
                Ramo.Nodes.Add(RamoFiglio)
                Ramo.Expand()

                ' Aggiunta dei nodi del building
                Ramo = RamoFiglio
                RamoFiglio = New TreeNode()
                RamoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                RamoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                RamoFiglio.Text = DescrizioneBuilding
                If ErroreLettura_Building = True Then
                    RamoFiglio.ForeColor = Color.Red
                End If
                Ramo.Nodes.Add(RamoFiglio)
                Ramo.Expand()

                ' Aggiunta dei nodi del piano
                Ramo = RamoFiglio
                RamoFiglio = New TreeNode()
                RamoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                RamoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                RamoFiglio.Text = DescrizionePiano
                If ErroreLettura_Piano = True Then
                    RamoFiglio.ForeColor = Color.Red
                End If
                Ramo.Nodes.Add(RamoFiglio)
                Ramo.Expand()

                ' Aggiunta dei nodi del room
                Ramo = RamoFiglio
                RamoFiglio = New TreeNode()
                RamoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                RamoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                RamoFiglio.Text = DescrizioneRoom
                If ErroreLettura_Room = True Then
                    RamoFiglio.ForeColor = Color.Red
                End If
                Ramo.Nodes.Add(RamoFiglio)
                Ramo.Expand()

                ' Aggiunta dei nodi della postazione
                Ramo = RamoFiglio
                RamoFiglio = New TreeNode()
                RamoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                RamoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                RamoFiglio.Text = DescrizionePostazione
                If ErroreLettura_Postazione = True Then
                    RamoFiglio.ForeColor = Color.Red
                End If
                Ramo.Nodes.Add(RamoFiglio)
                Ramo.Expand()

                ' Leaves Ramo on the workstation node so the hardware node is attached beneath it.
                Ramo = RamoFiglio

                ' Gestione degli hardware "Carico" e "Scarico"

            ElseIf SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then

                ' Aggiunta dei nodi del Carico
                RamoFiglio = New TreeNode()
                ' When SIDArea equals GUID_SISTEMA and the workstation is GUID_POSTAZIONE_CARICO,
                ' a single Carico node replaces the location path.
                RamoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARICO)
                RamoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARICO)
                RamoFiglio.Text = My.Resources.Carico
                Ramo.Nodes.Add(RamoFiglio)
                Ramo.Expand()

                Ramo = RamoFiglio

            Else

                ' Aggiunta dei nodi dello Scarico
                RamoFiglio = New TreeNode()
                ' Any other workstation under the GUID_SISTEMA area gets a single Scarico node.
                RamoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SCARICO)
                RamoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SCARICO)
                RamoFiglio.Text = My.Resources.Scarico
                Ramo.Nodes.Add(RamoFiglio)
                Ramo.Expand()

                Ramo = RamoFiglio

            End If

            ' Generazione della stringa estesa dell'hardware selezionato 
            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)

            ' Caricamento del nodo relativo all'hardware selezionato, verificando la correttezza delle sue proprietà geografiche

            ' Definizione delle variabili di pulitura albero
            RamoFiglio = New TreeNode()

            ' Composizione delle stringhe estese dell'hardware selezionato
            TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware)
            ' The icon index comes from SIDTipoHardware. After a failed or empty hardware read,
            ' that SID is GUID_NULLO.
            RamoFiglio.SelectedImageIndex = TipoIcona
            RamoFiglio.ImageIndex = TipoIcona

            ' The node text is read from StringaHardwareCorrente after
            ' GeneraStringaEstesaDescrizioneOggettoHardware has been called for this organisation
            ' and hardware, so that call is kept ahead of this read.
            RamoFiglio.Text = Icone_internal.StringaHardwareCorrente

            ' Verifica della validità dell'hardware selezionato
            If CaricamentoMappa = True Or HardwareEliminato = True Then

                ' Colorazione e bloccaggio del nodo invalido
                RamoFiglio.ForeColor = Color.Red

                ' Disattivazione dei pulsanti operativi
                ButtonProprietàOggetto.Enabled = False
                ' Whenever the hardware could not be read, the properties, move and unload buttons
                ' are disabled and cannot be clicked. Otherwise all three are enabled.
                ButtonSpostaOggetto.Enabled = False
                ButtonScaricaOggetto.Enabled = False

            Else

                ' Attivazione dei pulsanti operativi
                ButtonProprietàOggetto.Enabled = True
                ButtonSpostaOggetto.Enabled = True
                ButtonScaricaOggetto.Enabled = True

            End If

            ' Inserimento del nodo dell'hardware selezionato
            Ramo.Nodes.Add(RamoFiglio)
            ' The connection is closed here, inside the branch that is only reached after Open
            ' succeeded.
            Ramo.Expand()

            ' Chiusura della connessione
            ConnessioneDB.Close()

        End If

    End Sub

#End Region

#Region "Caricamento dati"

    ''' <summary>
    ''' Raises ValoriDaModificare only when the server name is not blank after Trim and
    ''' FinestraInCaricamento is False. Changes made during loading or before a server is configured
    ''' therefore do not notify listeners.
    ''' </summary>
    Private Sub ModificaValori()

        ' Esecuzione della chiamata alla funzione di lettura dati
        If Trim(NomeServer_internal) <> "" Then

            ' Verifica se il form è in caricamento
            If FinestraInCaricamento = False Then
                RaiseEvent ValoriDaModificare()
            End If

        End If

    End Sub

#End Region

#Region "Disegno griglia"

    ''' <summary>
    ''' Resets PictureBoxGrafico to a clone of the PictureBoxGraficoNascosto image, then draws one
    ''' rectangle per coverage period of the given organisation, contract and coverage. Each weekday
    ''' is a column, and the time of day maps vertically onto the range 15 to 83. If the query
    ''' fails, ImageComboTipiCopertura is disabled and a clone of PictureBoxGraficoNascostoVietato
    ''' is shown instead. If the connection fails, nothing changes.
    ''' </summary>
    Private Sub DisegnaGrafico(ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)

        ' Procedura di rappresentazione grafica del contratto selezionato

        ' Caricamento del contratto selezionato

        ' Definizione di variabili per la connessione
        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim ErroreLettura As Boolean
        Dim Istruzione As String
        Dim DescrizioneErrore As String

        ' Definizione delle variabili per il disegno del grafico
        Dim GiornoDellaSettimana As Byte
        Dim PeriodoDataInizio As Date
        Dim PeriodoDataFine As Date
        Dim CoperturaInizio As Long
        Dim CoperturaFine As Long
        Dim MinutiInizio As Single
        Dim MinutiFine As Single
        Dim FattoreRiduzione As Double
        Dim GiornoDellaSettimanaPos As Integer
        Dim DeltaGiornoDellaSettimanaPos As Integer
        Dim DeltaPeriodoOrario As Integer
        Dim InizioPeriodoOrarioX As Long
        Dim InizioPeriodoOrarioY As Long
        Dim FinePeriodoOrarioX As Long
        Dim FinePeriodoOrarioY As Long

        ' Definizione della connessione
        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' Apertura della connessione
        Try
            ConnessioneDB.Open()
            Exit Try
        Catch exception As Exception
            ErroreConnessione = True
            DescrizioneErrore = exception.Message
        End Try

        If ErroreConnessione = False Then

            ' Calcolo delle proporzioni del form
            CoperturaInizio = 15
            ' Minutes of the day are scaled into the CoperturaInizio..CoperturaFine range. Columns
            ' start at GiornoDellaSettimanaPos, step by DeltaPeriodoOrario per weekday and are
            ' DeltaGiornoDellaSettimanaPos wide.
            CoperturaFine = 83
            GiornoDellaSettimanaPos = 43
            DeltaPeriodoOrario = 22
            DeltaGiornoDellaSettimanaPos = 11
            ' 68 / 1440 gives about 0.0472 units per minute, so a full day spans the 68 units
            ' between 15 and 83.
            FattoreRiduzione = (CoperturaFine - CoperturaInizio) / (24 * 60)

            ' Impostazione delle variabili di ciclo
            Istruzione = "Select GiornoDellaSettimana, OraInizio, OraFine"
            ' Ordering by weekday and start time makes rectangles for the same day draw from
            ' earliest to latest.
            Istruzione = Istruzione & " from ContrattiTipiCoperturaPeriodi"
            Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione = Istruzione & "   and SIDContratto = @SIDContratto"
            Istruzione = Istruzione & "   and SIDCopertura = @SIDCopertura"
            Istruzione = Istruzione & " order by GiornoDellaSettimana, OraInizio"

            ComandoDB = New SqlCommand(Istruzione, ConnessioneDB)
            ' The keys come from the method arguments rather than the class fields, so the caller
            ' chooses which contract and coverage are drawn.
            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            ComandoDB.Parameters.AddWithValue("@SIDContratto", Contratto)
            ComandoDB.Parameters.AddWithValue("@SIDCopertura", Copertura)

            ' Esecuzione del comando e creazione del datareader
            Try
                DataReader = ComandoDB.ExecuteReader
                Exit Try
            Catch exception As Exception
                ErroreLettura = True
                DescrizioneErrore = exception.Message
            End Try

            If ErroreLettura = False Then

                ' Azzeramento del grafico
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                ' The old image is kept, the template clone installed, and only then is the old
                ' image disposed, so the PictureBox never holds a disposed image. Each call draws
                ' on a fresh copy, never on the template itself.
                PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone()
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()


                With DataReader

                    If (.HasRows) Then

                        ' Disegno delle parti essenziali della copertura

                        Do While .Read()

                            ' Caricamento dei valori e cambio di proporzioni

                            ' Impostazione delle variabili dai parametri
                            GiornoDellaSettimana = .GetByte(0)

                            ' Lettura dell'ora di inizio e dell'ora di fine
                            PeriodoDataInizio = .GetDateTime(1)
                            ' Only the hour and minute of these values feed the coordinates; the
                            ' full values matter only in the midnight test below.
                            PeriodoDataFine = .GetDateTime(2)

                            ' For example, 08:30 gives 8 × 60 + 30 = 510 minutes.
                            MinutiInizio = PeriodoDataInizio.Hour * 60 + PeriodoDataInizio.Minute
                            MinutiFine = PeriodoDataFine.Hour * 60 + PeriodoDataFine.Minute

                            ' Verifica se l'ora di fine corrisponde alla mezzanotte
                            If PeriodoDataFine <> PeriodoDataInizio And MinutiFine = 0 Then

                                ' Assegnazione della mezzanotte
                                MinutiFine = 24 * 60

                            End If

                            ' An end of 00:00 that differs from the start has just become 1440, so
                            ' the rectangle reaches 83 at the bottom. For 08:00 to 12:00, the
                            ' start maps to 480 × 0.0472 + 15 ≈ 37.7 and the end to 720 × 0.0472 +
                            ' 15 = 49. If start and end are the same midnight, both stay at 15 and
                            ' the shape has zero height.
                            MinutiInizio = MinutiInizio * FattoreRiduzione + CoperturaInizio
                            MinutiFine = MinutiFine * FattoreRiduzione + CoperturaInizio

                            ' Disegno della copertura

                            ' Vengono prima eseguiti i calcoli e poi il disegno in modo da evitare parziali accavallamenti del
                            ' quadrato con quelli precedenti
                            InizioPeriodoOrarioX = GiornoDellaSettimanaPos + (GiornoDellaSettimana - 1) * DeltaPeriodoOrario
                            ' CLng rounds to the nearest whole number, so 37.67 becomes 38.
                            InizioPeriodoOrarioY = CLng(MinutiInizio)

                            ' Weekday 1 spans x from 43 to 54 and weekday 2 from 65 to 76: each
                            ' weekday adds 22, and every column is 11 wide.
                            FinePeriodoOrarioX = GiornoDellaSettimanaPos + (GiornoDellaSettimana - 1) * DeltaPeriodoOrario + DeltaGiornoDellaSettimanaPos
                            FinePeriodoOrarioY = CLng(MinutiFine)

                            ' All four corners are computed before the call. DisegnaRettangolo
                            ' receives the current PictureBoxGrafico image, which is the fresh
                            ' clone installed above.
                            DisegnaRettangolo(PictureBoxGrafico.Image, InizioPeriodoOrarioX, InizioPeriodoOrarioY, FinePeriodoOrarioX, FinePeriodoOrarioY, Color.Magenta, Color.Black)

                        Loop

                    End If

                    ' The reader is closed before the connection, which is closed after either
                    ' branch.
                    .Close()

                End With

            Else

                ' Si è verificato un errore nella lettura o nella creazione del datareader
                ' Esecuzione della pulitura grafica

                ' Impedimento ad effettuare modifiche
                ImageComboTipiCopertura.Enabled = False

                ' Bloccaggio della modifica dei contenuti e parziale disegno del form
                PictureBoxGrafico.Image = PictureBoxGraficoNascostoVietato.Image.Clone()

            End If

            ' Chiusura della connessione
            ConnessioneDB.Close()

        End If

    End Sub

#End Region

End Class
