' A dialog that shows a ticket's current suspension and lets the user choose a suspension type and
' edit its notes. CaricaDati stores the connection settings and ticket keys, opens one
' SqlConnection and runs its queries in turn: the organization description, the existing
' suspension, then the list of suspension types for the image combo, preselecting the current one.
' The two change handlers copy the user's choice and note text into the public fields
' SIDSospensioneCorrente and NoteSospensioneCorrenti, which sit beside SIDSospensioneOriginale and
' NoteSospensioneOriginali as loaded from the database. SwErroreNessunTipoSospensione reports when
' no type could be offered.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Public Class SospendiChiamata250

    ''' <summary>
    ''' Format string that CaricaDati passes to Format when it shows the suspension date.
    ''' </summary>
    Private FormatoDataOraLunga_internal As String

    ''' <summary>
    ''' Connection settings saved by CaricaDati; the connection itself is built from them only
    ''' inside that method.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' Keys of the ticket, used in the WHERE clause of every ticket query.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private AnnoRiferimento_internal As Short
    Private NumeroChiamata_internal As Long

    ''' <summary>
    ''' Loaded suspension data; DataSospensione_internal equal to DATA_DUMMY is the marker for "no
    ''' current suspension" that drives the label display.
    ''' </summary>
    Private LoginOperatoreSospensione_internal As String
    Private DataSospensione_internal As DateTime

    ''' <summary>
    ''' SIDSospensioneOriginale comes from the history row, or GUID_NULLO when there is none, and is
    ''' compared with each listed type to pick the preselected item; SIDSospensioneCorrente is
    ''' written by the combo's SelectedIndexChanged handler.
    ''' </summary>
    Public SIDSospensioneOriginale As Guid
    Public SIDSospensioneCorrente As Guid
    ''' <summary>
    ''' Written by the TextChanged handler each time the note text changes, while the Originali
    ''' field holds the notes as loaded.
    ''' </summary>
    Public NoteSospensioneCorrenti As String
    Public NoteSospensioneOriginali As String


    ''' <summary>
    ''' Scratch value for the type description being read in the combo-filling loop.
    ''' </summary>
    Private DescrizioneSospensione_internal As String

    ''' <summary>
    ''' Set to True by CaricaDati when the combo ends empty; nothing in this class sets it back to
    ''' False.
    ''' </summary>
    Private SwErroreNessunTipoSospensione_internal As Boolean = False


    '***********************************************************************************
    '   CARICA DATI
    '***********************************************************************************
    Public Function CaricaDati(ByVal Server As String, _
                               ByVal DataBase As String, _
                               ByVal ConnTimeOut As Short, _
                               ByVal Organizzazione As Guid, _
                               ByVal Anno As Short, _
                               ByVal Chiamata As Integer,
                               ByVal LongDateTimeFormat As String) As Boolean


        ' Each query opens a reader on the same connection, so each reader is closed before the
        ' next command runs.
        Dim NomeConnessione As SqlConnection
        Dim MiaSelect As String
        Dim MyCommand As SqlCommand
        Dim MyReader As SqlDataReader
        Dim SwErroreConnection As Boolean
        Dim SwErroreSelect As Boolean
        Dim MessaggioErrore As String
        Dim MiaSelect1 As String
        Dim MiaSelect2 As String
        Dim MiaSelect3 As String
        Dim MyControlItem As ImageControlItem
        Dim Icona As New LanleRix.IconeHardware.Icone

        Dim Conteggio As Integer
        Dim SIDSospensione As Guid
        Dim DescrizioneOrganizzazione As String

        ' SPx supplies the connection string for the given server and database.
        Dim SPx As New LanleRix.StoredProcedures.SP(ConnTimeOut)

        NomeServer_internal = Server
        NomeDataBase_internal = DataBase
        ConnectionTimeOut_internal = ConnTimeOut
        FormatoDataOraLunga_internal = LongDateTimeFormat

        SIDOrganizzazione_internal = Organizzazione
        AnnoRiferimento_internal = Anno
        NumeroChiamata_internal = Chiamata
        ' The label joins number and year with a slash, so Chiamata 17 with Anno 5 shows "17/5".
        LabelNumeroChiamata2.Text = CStr(NumeroChiamata_internal) & "/" & CStr(AnnoRiferimento_internal)

        '***  Stabilisco connessione
        NomeConnessione = New SqlConnection(SPx.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed Open skips every query; the empty-combo check at the end then shows this error
        ' message.
        SwErroreConnection = False
        Try
            NomeConnessione.Open()

        Catch ex As Exception
            SwErroreConnection = True
            MessaggioErrore = ex.Message
        End Try


        '*** riempio campo Descrizione Organizzazione
        If SwErroreConnection = False Then
            ' The Finally closes any open reader and the connection whether the queries succeed or
            ' throw.
            Try
            SwErroreSelect = False
            MiaSelect = "Select DescrizioneOrganizzazione"
            MiaSelect = MiaSelect & " from Organizzazioni"
            ' The GUID is written with ToString inside quotes, so SQL Server compares it as a
            ' literal against SIDOrganizzazione.
            MiaSelect = MiaSelect & " where SIDOrganizzazione = " & "'" & SIDOrganizzazione_internal.ToString & "'"
            MyCommand = New SqlCommand(MiaSelect, NomeConnessione)
            Try
                MyReader = MyCommand.ExecuteReader
            Catch ex As Exception
                SwErroreSelect = True
                MessaggioErrore = ex.Message
            End Try
            If SwErroreSelect = False Then
                With MyReader
                    ' Only the first row is used; with no row the description label is left blank.
                    If .HasRows Then
                        .Read()
                        DescrizioneOrganizzazione = Trim(.GetString(0)) ' - DescrizioneOrganizzazione
                    Else
                        DescrizioneOrganizzazione = ""
                    End If
                    .Close()
                End With
            End If
            LabelDescrizioneOrganizzazione2.Text = DescrizioneOrganizzazione


            '*** CARICO la sospensione attuale della chiamata ***
            SwErroreSelect = False

            ' All three queries return the same four columns, so the one reading block below works
            ' for whichever query succeeded; suser_sname turns the stored operator SID into a
            ' login name.
            MiaSelect1 = "Select DataSospensione, suser_sname(SIDOperatoreSospensione),"
            MiaSelect1 = MiaSelect1 & " SIDSospensione, NoteSospensione"
            MiaSelect1 = MiaSelect1 & " from StoricoChiamate"
            MiaSelect1 = MiaSelect1 & " where SIDOrganizzazione = " & "'" & SIDOrganizzazione_internal.ToString & "'"
            MiaSelect1 = MiaSelect1 & "   and AnnoRiferimento = " & CStr(AnnoRiferimento_internal)
            MiaSelect1 = MiaSelect1 & "   and NumeroChiamata = " & NumeroChiamata_internal

            MiaSelect2 = "Select DataSospensione, suser_sname(SIDOperatoreSospensione),"
            MiaSelect2 = MiaSelect2 & " SIDSospensione, NoteSospensione"
            MiaSelect2 = MiaSelect2 & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            MiaSelect2 = MiaSelect2 & " where SIDOrganizzazione = " & "'" & SIDOrganizzazione_internal.ToString & "'"
            MiaSelect2 = MiaSelect2 & "   and AnnoRiferimento = " & CStr(AnnoRiferimento_internal)
            MiaSelect2 = MiaSelect2 & "   and NumeroChiamata = " & NumeroChiamata_internal

            MiaSelect3 = "Select DataSospensione, suser_sname(SIDOperatoreSospensione),"
            MiaSelect3 = MiaSelect3 & " SIDSospensione, NoteSospensione"
            MiaSelect3 = MiaSelect3 & " from VWStoricoChiamateAssegnateAMe"
            MiaSelect3 = MiaSelect3 & " where SIDOrganizzazione = " & "'" & SIDOrganizzazione_internal.ToString & "'"
            MiaSelect3 = MiaSelect3 & "   and AnnoRiferimento = " & CStr(AnnoRiferimento_internal)
            MiaSelect3 = MiaSelect3 & "   and NumeroChiamata = " & NumeroChiamata_internal

            ' The table is tried first, then VWStoricoChiamateNonAssegnateEAssegnateAMe, then
            ' VWStoricoChiamateAssegnateAMe. Messages are joined with " - ", so if all three fail
            ' the box shows "A - B - C".
            MyCommand = New SqlCommand(MiaSelect1, NomeConnessione)
            Try
                MyReader = MyCommand.ExecuteReader
            Catch ex As Exception
                SwErroreSelect = True
                MessaggioErrore = ex.Message
            End Try

            ' The fallback runs only when ExecuteReader throws, not when a query returns no rows.
            If SwErroreSelect = True Then

                SwErroreSelect = False

                MyCommand = New SqlCommand(MiaSelect2, NomeConnessione)
                Try
                    MyReader = MyCommand.ExecuteReader
                Catch ex As Exception
                    SwErroreSelect = True
                    MessaggioErrore = MessaggioErrore & " - " & ex.Message
                End Try

                If SwErroreSelect = True Then

                    SwErroreSelect = False

                    MyCommand = New SqlCommand(MiaSelect3, NomeConnessione)
                    Try
                        MyReader = MyCommand.ExecuteReader
                    Catch ex As Exception
                        SwErroreSelect = True
                        MessaggioErrore = MessaggioErrore & " - " & ex.Message
                    End Try

                End If
            End If

            If SwErroreSelect = False Then
                With MyReader
                    ' With no history row the suspension fields keep the values they already had.
                    If .HasRows Then
                        .Read()
                        '*** Caso di chiamata sospesa
                        Try
                            ' GetDateTime throws on a NULL column; the catch turns that into
                            ' DATA_DUMMY, which marks the ticket as not suspended.
                            DataSospensione_internal = .GetDateTime(0)
                        Catch ex2 As Exception
                            DataSospensione_internal = DATA_DUMMY
                        End Try
                        If DataSospensione_internal <> DATA_DUMMY Then
                            Try
                                ' A NULL login is shown as the placeholder "---\---" rather than
                                ' stopping the load.
                                LoginOperatoreSospensione_internal = Trim(.GetString(1))
                            Catch ex2 As Exception
                                LoginOperatoreSospensione_internal = "---\---"
                            End Try
                            ' Columns 2 and 3 are read without a guard, and only when the date was
                            ' not NULL.
                            SIDSospensioneOriginale = .GetGuid(2)
                            NoteSospensioneOriginali = Trim(.GetString(3))
                        Else
                            LoginOperatoreSospensione_internal = ""
                            DataSospensione_internal = DATA_DUMMY
                            SIDSospensioneOriginale = GUID_NULLO
                            NoteSospensioneOriginali = ""
                        End If
                    End If
                    .Close()
                End With
            Else
                ' After all three queries fail, the error is shown and the state reset to "not
                ' suspended"; the types are still loaded below.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                LoginOperatoreSospensione_internal = ""
                DataSospensione_internal = DATA_DUMMY
                SIDSospensioneOriginale = GUID_NULLO
                NoteSospensioneOriginali = ""
            End If

            '*** riempio campo Operatore Sospensione
            If DataSospensione_internal <> DATA_DUMMY Then
                LabelOperatoreSospensione2.Text = LoginOperatoreSospensione_internal
                LabelDataSospensione2.Text = Format(DataSospensione_internal, FormatoDataOraLunga_internal)
                TextBoxNoteSospensione.Text = NoteSospensioneOriginali
            Else
                LabelOperatoreSospensione2.Text = ""
                LabelDataSospensione2.Text = ""
                TextBoxNoteSospensione.Text = ""
            End If

            '*** riempo combobox con i possibili tipi sospensione
            ImageComboTipiSospensione.Items.Clear()
            SwErroreSelect = False
            Conteggio = 0
            MiaSelect = "Select SIDSospensione, DescrizioneSospensione"
            MiaSelect = MiaSelect & " from TipiSospensione"
            MiaSelect = MiaSelect & " where SIDOrganizzazione = " & "'" & SIDOrganizzazione_internal.ToString & "'"
            ' The type whose SID is GUID_SISTEMA is left out, so it is never offered for choice.
            MiaSelect = MiaSelect & "   and SIDSospensione <> " & "'" & GUID_SISTEMA.ToString & "'"
            MiaSelect = MiaSelect & " order by DescrizioneSospensione"
            MyCommand = New SqlCommand(MiaSelect, NomeConnessione)
            Try
                MyReader = MyCommand.ExecuteReader
            Catch ex As Exception
                SwErroreSelect = True
                MessaggioErrore = ex.Message
            End Try
            If SwErroreSelect = False Then
                With MyReader
                    If .HasRows Then
                        While .Read = True
                            SIDSospensione = .GetGuid(0)
                            DescrizioneSospensione_internal = Trim(.GetString(1))

                            MyControlItem = New ImageControls.ImageControlItem()
                            MyControlItem.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_SOSPENSIONE)
                            MyControlItem.Text = DescrizioneSospensione_internal
                            ' The Tag carries the type's GUID, which the SelectedIndexChanged
                            ' handler copies into SIDSospensioneCorrente.
                            MyControlItem.Tag = SIDSospensione
                            ImageComboTipiSospensione.AddItem(MyControlItem)

                            ' The first item is selected by default and a match with
                            ' SIDSospensioneOriginale overrides it: for types A, B, C with B
                            ' matching, index 0 is selected, then 1.
                            If Conteggio = 0 Then
                                ImageComboTipiSospensione.SelectedIndex = Conteggio
                            End If

                            If SIDSospensione = SIDSospensioneOriginale Then
                                ImageComboTipiSospensione.SelectedIndex = Conteggio
                            End If

                            Conteggio += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ' questo è il caso in cui la tabella TipiSospensione è stata cancellata: in questo caso inseriamo una combo disabilitata che ci segnala l'errore
                MyControlItem = New ImageControls.ImageControlItem()
                MyControlItem.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_SOSPENSIONE_VIETATA)
                MyControlItem.Text = SIDSospensioneOriginale.ToString
                ImageComboTipiSospensione.AddItem(MyControlItem)
                ImageComboTipiSospensione.Enabled = False
                TextBoxNoteSospensione.Enabled = False
            End If

            Finally
                ' The reading blocks may already have closed the reader, so it is closed here only
                ' if still open.
                If MyReader IsNot Nothing AndAlso Not MyReader.IsClosed Then MyReader.Close()
                NomeConnessione.Close()
            End Try
        End If

        '*** Se non ci sono tipi sospensioni segnalo errore
        If ImageComboTipiSospensione.Items.Count = 0 Then
            ImageComboTipiSospensione.Enabled = False
            TextBoxNoteSospensione.Enabled = False
            If SwErroreConnection = True Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                MsgBox(My.Resources.Non_esistono_tipi_sospensione_validi_per_sospendere_la_chiamata_Occorre_creare_almeno_un_tipo_sospensione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Read by callers through SwErroreNessunTipoSospensione to see that no type could be
            ' chosen.
            SwErroreNessunTipoSospensione_internal = True
        End If

    End Function

    Public ReadOnly Property SwErroreNessunTipoSospensione() As Boolean
        Get
            Return SwErroreNessunTipoSospensione_internal
        End Get
    End Property




    ''' <summary>
    ''' Sets localized captions, gives the caption labels the system control color, and sets the tab
    ''' order to combo first, then notes.
    ''' </summary>
    Private Sub SospendiChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '*** Inizializzo control box

        GlobalizzaControlli()

        LabelDescrizioneOrganizzazione1.BackColor = System.Drawing.SystemColors.Control
        LabelNumeroChiamata1.BackColor = System.Drawing.SystemColors.Control
        LabelTipiSospensione.BackColor = System.Drawing.SystemColors.Control
        LabelDataSospensione1.BackColor = System.Drawing.SystemColors.Control
        LabelOperatoreSospensione1.BackColor = System.Drawing.SystemColors.Control
        LabelNoteSospensione.BackColor = System.Drawing.SystemColors.Control

        ' Running counter that gives consecutive tab indexes in the order assigned.
        Dim TabI As Integer = 0

        ImageComboTipiSospensione.TabIndex = TabI
        TabI += 1
        TextBoxNoteSospensione.TabIndex = TabI

    End Sub


    ''' <summary>
    ''' Takes every caption from My.Resources, so the labels follow the resource culture in use.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        LabelDescrizioneOrganizzazione1.Text = My.Resources.Organizzazione
        LabelNumeroChiamata1.Text = My.Resources.Numero_ticket
        LabelTipiSospensione.Text = My.Resources.Tipo_sospensione
        LabelDataSospensione1.Text = My.Resources.Data_sospensione
        LabelOperatoreSospensione1.Text = My.Resources.Operatore_sospensione
        LabelNoteSospensione.Text = My.Resources.Note

    End Sub


    ''' <summary>
    ''' Setting the Text in CaricaDati also raises this event when the value changes, so the loaded
    ''' notes reach NoteSospensioneCorrenti as well.
    ''' </summary>
    Private Sub TextBoxNoteSospensione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteSospensione.TextChanged
        '*** Memorizzo in variabile function
        NoteSospensioneCorrenti = TextBoxNoteSospensione.Text
    End Sub

    ''' <summary>
    ''' Takes the GUID from the selected item's Tag; the error item added when the types query fails
    ''' carries no Tag.
    ''' </summary>
    Private Sub ImageComboTipiSospensione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiSospensione.SelectedIndexChanged
        '*** Memorizzo in variabile function
        SIDSospensioneCorrente = ImageComboTipiSospensione.SelectedItem.Tag
    End Sub

End Class
