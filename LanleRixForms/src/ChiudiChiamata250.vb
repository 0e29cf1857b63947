' Shows a closed call and lets the operator choose a repair type and edit the repair notes for it.
' The owner calls CaricaDati to fill the form. It stores the connection settings and reads three
' things: the organization description, the closing data from the call history, and the
' organization's repair types. It uses them to fill the labels, the combo and the notes box. The
' combo and text box handlers then copy the operator's choices into SIDRiparazioneCorrente and
' NoteRiparazioneCorrente. The caller reads those fields back, and reads
' SwErroreNessunTipoRiparazione to learn whether any repair type could be offered.
Imports System.Data.SqlClient


Public Class ChiudiChiamata250

#Region " PRIVATE MEMBERS "
    Private FormatoDataOraLunga_internal As String
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private SIDOrganizzazione_internal As Guid

    Private AnnoRiferimento_internal As Short
    Private NumeroChiamata_internal As Integer
    Private LoginOperatoreChiusura_internal As String
    Private DataChiusura_internal As DateTime
    ''' <summary>
    ''' Repair type found in the history row for this call. A query that returns no row leaves it
    ''' unchanged. It is compared with each loaded type to preselect the combo.
    ''' </summary>
    Public SIDRiparazioneOriginale As Guid
    ''' <summary>
    ''' Repair type currently selected in the combo, kept up to date by the SelectedIndexChanged
    ''' handler.
    ''' </summary>
    Public SIDRiparazioneCorrente As Guid
    Public NoteRiparazioneOriginali As String
    Public NoteRiparazioneCorrenti As String
    ''' <summary>
    ''' Scratch value holding the trimmed description of the type row being added to the combo.
    ''' After loading it holds the description of the last row.
    ''' </summary>
    Private DescrizioneRiparazione_internal As String
    ''' <summary>
    ''' Notes as currently shown in the text box, updated by its TextChanged handler. Filling the
    ''' box in CaricaDati also sets it whenever that assignment actually changes the text.
    ''' </summary>
    Public NoteRiparazioneCorrente As String
#End Region

    ''' <summary>
    ''' Fills the form for the call identified by organization SID, year and call number. If the
    ''' connection cannot be opened, all reading is skipped and the combo stays empty, which leads
    ''' to the no-repair-type warning at the end. Error texts are collected in MessaggioErrore.
    ''' </summary>
    Public Function CaricaDati(ByVal NomeServer As String, ByVal NomeDataBase As String, _
    ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Short, _
    ByVal NumeroChiamata As Integer, ByVal FormatoDataOraLunga As String) As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim blnErrore As Boolean
        Dim blnNoRowError As Boolean
        Dim MessaggioErrore As String = ""
        Dim SQLStr As String = ""
        Dim SQLStr1 As String = ""
        Dim SQLStr2 As String = ""
        Dim SQLStr3 As String = ""
        Dim DescrizioneOrganizzazione As String = ""
        Dim elemento As LanleRix.ImageControls.ImageControlItem
        Dim icona As New IconeHardware.Icone
        Dim SIDTipoRiparazione As Guid
        Dim SP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Dim Controllo As Integer

        'Memorizzo i riferimenti alla stringa di connessione al Database che verrà utilizzato
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        FormatoDataOraLunga_internal = FormatoDataOraLunga

        'Memorizzo le informazioni sulla chiamata
        SIDOrganizzazione_internal = SIDOrganizzazione
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
        ' Shown as number and year joined by a slash.
        LabelNumeroChiamata2.Text = NumeroChiamata_internal & "/" & AnnoRiferimento_internal

        'Accedo al database
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ' A failure to open is only recorded. blnErrore then bypasses the whole reading block,
            ' including its Finally.
            Connessione.Open()
        Catch e As Exception
            blnErrore = True
            MessaggioErrore = e.Message
        End Try
        If Not blnErrore Then
            Try

            'Carico la descrizione dell'organizzazione a cui afferisce questa chiamata, facendo riferimento al suo SID
            SQLStr = "Select DescrizioneOrganizzazione"
            SQLStr += " from Organizzazioni"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            Comando = New SqlCommand(SQLStr, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Try
                Reader = Comando.ExecuteReader
            Catch e As Exception
                blnNoRowError = True
                MessaggioErrore = e.Message
            End Try
            ' If the organization query fails or finds no row, the description label is simply
            ' left empty.
            If Not blnNoRowError Then
                With Reader
                    If .HasRows Then
                        .Read()
                        DescrizioneOrganizzazione = Trim(.GetString(0))
                    Else
                        DescrizioneOrganizzazione = ""
                    End If
                    .Close()
                End With
            End If
            LabelDescrizioneOrganizzazione2.Text = DescrizioneOrganizzazione
            ' Clears the flag so that a failed organization query does not affect the history
            ' lookup.
            blnNoRowError = False

            'Se questa è una chiamata chiusa operatore non 'dummy', cerco i dati memorizzati nello storico delle chiamate.
            'Preparo i comandi SQL che servono per leggere le informazioni da visualizzare
            SQLStr1 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
            SQLStr1 += " SIDRiparazione, NoteRiparazione"
            SQLStr1 += " from StoricoChiamate"
            SQLStr1 += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStr1 += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStr1 += "   and NumeroChiamata = @NumeroChiamata"

            SQLStr2 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
            SQLStr2 += " SIDRiparazione, NoteRiparazione"
            SQLStr2 += " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            SQLStr2 += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStr2 += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStr2 += "   and NumeroChiamata = @NumeroChiamata"

            SQLStr3 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
            SQLStr3 += " SIDRiparazione, NoteRiparazione"
            SQLStr3 += " from VWStoricoChiamateAssegnateAMe"
            SQLStr3 += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStr3 += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStr3 += "   and NumeroChiamata = @NumeroChiamata"

            ' The three history sources are tried in order. The next one is tried only when
            ' ExecuteReader throws. A query that succeeds but returns no row does not move on.
            ' Each further failure appends its message after " - ".
            Comando = New SqlCommand(SQLStr1, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@AnnoRiferimento", CInt(AnnoRiferimento_internal))
            Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
            Try
                Reader = Comando.ExecuteReader
            Catch e As Exception
                blnNoRowError = True
                MessaggioErrore = e.Message
            End Try
            If blnNoRowError Then
                blnNoRowError = False
                Comando = New SqlCommand(SQLStr2, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                Comando.Parameters.AddWithValue("@AnnoRiferimento", CInt(AnnoRiferimento_internal))
                Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
                Try
                    Reader = Comando.ExecuteReader
                Catch e As Exception
                    blnNoRowError = True
                    MessaggioErrore = MessaggioErrore & " - " & e.Message
                End Try
                If blnNoRowError Then
                    blnNoRowError = False
                    Comando = New SqlCommand(SQLStr3, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", CInt(AnnoRiferimento_internal))
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
                    Try
                        Reader = Comando.ExecuteReader
                    Catch e As Exception
                        blnNoRowError = True
                        MessaggioErrore = MessaggioErrore & " - " & e.Message
                    End Try

                End If
            End If
            ' With no row, nothing in this block changes. The closing date, login, original repair
            ' SID and notes keep whatever values they had before.
            If Not blnNoRowError Then
                With Reader
                    If .HasRows Then
                        .Read()
                        'sono state recuperate notizie per questa chiamata
                        Try
                            DataChiusura_internal = .GetDateTime(0)
                        Catch e As Exception
                            DataChiusura_internal = DATA_DUMMY
                        End Try
                        If DataChiusura_internal <> DATA_DUMMY Then
                            ' A login that cannot be read falls back to the placeholder "---\---".
                            ' The repair SID and notes that follow are read without this
                            ' protection.
                            Try
                                LoginOperatoreChiusura_internal = Trim(.GetString(1))
                            Catch e As Exception
                                LoginOperatoreChiusura_internal = "---\---"
                            End Try
                            SIDRiparazioneOriginale = .GetGuid(2)
                            NoteRiparazioneOriginali = Trim(.GetString(3))
                        Else
                            'non recuperate notizie per questa chiamata sullo storico chiamate chiuse
                            LoginOperatoreChiusura_internal = ""
                            DataChiusura_internal = DATA_DUMMY
                            SIDRiparazioneOriginale = GUID_SISTEMA
                            NoteRiparazioneOriginali = ""
                        End If
                    End If
                    .Close()
                End With
            End If
            'visualizzo queste nozioni 
            If DataChiusura_internal <> DATA_DUMMY Then
                LabelOperatoreChiusura2.Text = LoginOperatoreChiusura_internal
                LabelDataChiusura2.Text = Format(DataChiusura_internal, FormatoDataOraLunga_internal)
                TextBoxNoteRiparazione.Text = NoteRiparazioneOriginali
            Else
                LabelOperatoreChiusura2.Text = ""
                LabelDataChiusura2.Text = ""
                TextBoxNoteRiparazione.Text = ""
            End If
            ' Clears the flag so that a history failure does not block loading the repair types.
            blnNoRowError = False

            'Popolo la combo dei tipi di riparazione
            'preparo il comando di lettura
            Controllo = 0
            SQLStr = "Select SIDRiparazione, DescrizioneRiparazione"
            SQLStr += " from TipiRiparazione"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The system repair type is excluded here, so it is never offered in the combo and
            ' cannot be preselected.
            SQLStr = SQLStr & "   and SIDRiparazione <> @GUIDSistema"
            SQLStr += " order by DescrizioneRiparazione"
            Comando = New SqlCommand(SQLStr, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)
            Try
                Reader = Comando.ExecuteReader
            Catch e As Exception
                blnNoRowError = True
                MessaggioErrore = e.Message
            End Try
            If Not blnNoRowError Then
                With Reader
                    If .HasRows Then
                        While .Read
                            SIDTipoRiparazione = .GetGuid(0)
                            DescrizioneRiparazione_internal = Trim(.GetString(1))
                            elemento = New LanleRix.ImageControls.ImageControlItem()
                            elemento.Image = icona.ImageListDinamica.Images(icona.IMMAGINE_RIPARAZIONE)
                            elemento.Text = DescrizioneRiparazione_internal
                            elemento.Tag = SIDTipoRiparazione
                            'Aggiunta alla Form
                            Me.ImageComboTipiRiparazione.AddItem(elemento)
                            ' The first item is selected by default, and any later item whose SID
                            ' equals SIDRiparazioneOriginale replaces that choice. Example: with
                            ' types A, B, C and original B, index 0 is set at A, index 1 is set at
                            ' B, and C leaves the selection at 1.
                            If Controllo = 0 Then
                                Me.ImageComboTipiRiparazione.SelectedIndex = Controllo
                            End If
                            'l'elemento cercato qualora sia stato trovato nel database viene selezionato e visualizzato
                            If SIDTipoRiparazione = SIDRiparazioneOriginale Then
                                Me.ImageComboTipiRiparazione.SelectedIndex = Controllo
                            End If
                            Controllo += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                'errore durante il caricamento dei tipi riparazione
                elemento = New LanleRix.ImageControls.ImageControlItem()
                elemento.Image = icona.ImageListDinamica.Images(icona.IMMAGINE_RIPARAZIONE_VIETATA)
                elemento.Text = SIDRiparazioneOriginale.ToString
                'Aggiunta alla Form
                Me.ImageComboTipiRiparazione.AddItem(elemento)
                'disattivazione di tutti i controlli
                Me.ImageComboTipiRiparazione.Enabled = False
                Me.TextBoxNoteRiparazione.Enabled = False
            End If
            Finally
                ' Runs however the reading block ends, closing the last opened reader and the
                ' connection.
                If Reader IsNot Nothing Then Reader.Close()
                Connessione.Close()
            End Try
        Else
            'il database non è al momento in linea 
        End If
        ' An empty combo means either that the organization has no usable repair types or that the
        ' database could not be opened. In both cases the inputs are disabled, the user is warned
        ' and the flag is set for the caller.
        If Me.ImageComboTipiRiparazione.Items.Count = 0 Then
            ImageComboTipiRiparazione.Enabled = False
            TextBoxNoteRiparazione.Enabled = False
            MsgBox(My.Resources.Non_esistono_tipi_riparazione_validi_per_chiudere_la_chiamata_Occorre_creare_almeno_un_tipo_riparazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            SwErroreNessunTipoRiparazione_internal = True
        End If
    End Function

    ''' <summary>
    ''' Starts False and is set only by CaricaDati, always to True. Once it has been set on an
    ''' instance, it stays True.
    ''' </summary>
    Private SwErroreNessunTipoRiparazione_internal As Boolean = False
    Public ReadOnly Property SwErroreNessunTipoRiparazione As Boolean
        Get
            Return SwErroreNessunTipoRiparazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Captions are localized first. Then the caption labels get the system control color, and the
    ''' combo is placed before the notes box in tab order.
    ''' </summary>
    Private Sub ChiudiChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ControlloTab As Integer

        Call GlobalizzaControlli()

        'impostazione del colore delle etichette
        LabelDescrizioneOrganizzazione1.BackColor = SystemColors.Control
        LabelNumeroChiamata1.BackColor = SystemColors.Control
        LabelTipiRiparazione.BackColor = SystemColors.Control
        LabelDataChiusura1.BackColor = SystemColors.Control
        LabelOperatoreChiusura1.BackColor = SystemColors.Control
        LabelNoteRiparazione.BackColor = SystemColors.Control
        ControlloTab = 0
        ImageComboTipiRiparazione.TabIndex = ControlloTab
        ControlloTab += 1
        TextBoxNoteRiparazione.TabIndex = ControlloTab
    End Sub
    ''' <summary>
    ''' Sets the caption labels from the localized resource strings. The value labels that
    ''' CaricaDati fills are not touched.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        LabelDescrizioneOrganizzazione1.Text = My.Resources.Organizzazione
        LabelNumeroChiamata1.Text = My.Resources.Numero_ticket
        LabelTipiRiparazione.Text = My.Resources.Tipo_riparazione
        LabelDataChiusura1.Text = My.Resources.Data_chiusura
        LabelOperatoreChiusura1.Text = My.Resources.Operatore_chiusura
        LabelNoteRiparazione.Text = My.Resources.Note

    End Sub

    Private Sub ImageComboTipiRiparazione_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiRiparazione.SelectedIndexChanged
        ' Each item's Tag holds the SID of its repair type, assigned when CaricaDati added the
        ' item. This keeps SIDRiparazioneCorrente equal to the selected type.
        SIDRiparazioneCorrente = ImageComboTipiRiparazione.SelectedItem.Tag
    End Sub

    Private Sub TextBoxNoteRiparazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteRiparazione.TextChanged
        ' Copies every edit of the notes, including the text set by CaricaDati, into the public
        ' field the caller reads.
        NoteRiparazioneCorrente = TextBoxNoteRiparazione.Text
    End Sub
End Class
