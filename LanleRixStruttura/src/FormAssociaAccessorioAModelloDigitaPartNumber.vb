' Lets the user find a hardware model by typing part of its part number, and returns that model's
' type, manufacturer and model identifiers to the caller. ShowDialogConDati stores the connection
' settings and the organization, shows the form modally, and copies the three identifiers out
' through its ByRef arguments when the form closes. Each change to the text runs a query on
' ModelliHardware and refills a one-column grid, and each row keeps a PuntatoreTipoHardware in its
' Tag. A double-click on a row copies that pointer's identifiers into the form's fields, marks the
' choice as confirmed and closes the form. The flag SwFormInCaricamento blocks searches while the
' form loads and while a search is filling the grid.
Imports LanleRix.IconeHardware.Icone
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Constants
Imports LanleRix.StoredProcedures

Imports LanleRix.Forms.Errori
Imports LanleRix.ModuliStampa.StampaVB
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports LanleRix.ImageControls
Public Class FormAssociaAccessorioAModelloDigitaPartNumber
    '****************************************************************************************************************
    '
    ' Descrizione: Questo Form viene utilizzato per associare un accessorio ad un modello di apparecchiatura.
    '
    '****************************************************************************************************************
    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConnectionTimeOut As Int16
    Dim SIDOrganizzazione As Guid
    Dim SIDTipoHardware As Guid
    Dim SIDProduttoreHardware As Guid
    Dim SIDModelloHardware As Guid
    ''' <summary>
    ''' While True, TextChanged only clears the grid and does nothing else.
    ''' </summary>
    Dim SwFormInCaricamento As Boolean = False
    Dim ColonnaDescrizioneHardwareEstesa As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Only the row double-click sets this to True, and ShowDialogConDati returns it.
    ''' </summary>
    Dim ValoreRitorno As Boolean = False     ' False se utente annulla, True altrimenti

    ''' <summary>
    ''' The loading flag is set before ShowDialog so that clearing the text box in Load does not
    ''' start a query, and Load resets it. The ByRef values are read after the modal loop ends. If
    ''' no row was double-clicked, ValoreRitorno stays False and the fields hold either the empty
    ''' Guid or the last row read by a search.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16, ByVal Organizzazione As Guid, ByRef TipoHardware As Guid, ByRef ProduttoreHardware As Guid, ByRef ModelloHardware As Guid) As Boolean

        SwFormInCaricamento = True
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        SIDOrganizzazione = Organizzazione
        Me.ShowDialog()
        TipoHardware = Me.SIDTipoHardware
        ProduttoreHardware = Me.SIDProduttoreHardware
        ModelloHardware = Me.SIDModelloHardware

        Return ValoreRitorno

    End Function

    Private Sub FormProprietàTipoHardwareModello_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Running counter for the tab order: the text box gets 1 and the cancel button gets 2.
        Dim conta As Integer = 0

        GlobalizzaControlli()

        ' SwFormInCaricamento is still True here, so any TextChanged this raises only clears the
        ' grid.
        TextBoxPartNumber.Text = ""
        LabelPartNumber.BackColor = Color.Transparent

        conta += 1
        TextBoxPartNumber.TabIndex = conta

        conta += 1
        ButtonAnnulla.TabIndex = conta

        ' The "Modello" column must exist before any search adds rows, because
        ' AggiungiRigaTabellaHardware finds its cell by that column name.
        AggiungiTestataTabellaHardware()

        SwFormInCaricamento = False

    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Ricerca_per_Part_Number
        LabelPartNumber.Text = My.Resources.Part_number
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

    End Sub

    Sub AggiungiTestataTabellaHardware()

        ' A new column is created and the existing columns are cleared, so calling this again
        ' still leaves exactly one column.
        ColonnaDescrizioneHardwareEstesa = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        GrigliaDatiVB.Columns.Clear()
        ' Inserisce le colonne nella griglia e ne setta gli attributi.
        ColonnaDescrizioneHardwareEstesa.ValueType = "".GetType
        ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Format = ""
        ColonnaDescrizioneHardwareEstesa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneHardwareEstesa.HeaderText = My.Resources.Modello
        ' This name must match the one AggiungiRigaTabellaHardware uses to find the cell.
        ColonnaDescrizioneHardwareEstesa.Name = "Modello"
        ColonnaDescrizioneHardwareEstesa.Visible = True
        ColonnaDescrizioneHardwareEstesa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneHardwareEstesa.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneHardwareEstesa)

    End Sub

    ''' <summary>
    ''' Appends one row for a model. The Tag keeps the identifiers for the double-click handler, and
    ''' the cell shows an icon and a description produced by Icone.
    ''' </summary>
    Sub AggiungiRigaTabellaHardware(ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid, ByVal ModelloHardware As Guid)
        Dim NuovaRiga As DataGridViewRow
        Dim Puntatore As StoredProcedures.PuntatoreTipoHardware
        Dim IconaEsagerataCorrente As New LanleRix.IconeHardware.Icone
        Dim UltimoIndice As Integer

        ' Rows.Add returns the new row's index, which is used both to fetch the row and to address
        ' its cell.
        UltimoIndice = GrigliaDatiVB.Rows.Add()

        NuovaRiga = GrigliaDatiVB.Rows(UltimoIndice)

        ' Crea il puntatore, che conterrà tutte le informazioni dell'oggetto
        Puntatore = New PuntatoreTipoHardware(SIDOrganizzazione, TipoHardware, ProduttoreHardware, ModelloHardware)
        ' Il puntatore viene associato alla riga e conterrà le informazioni sull'apparecchiatura.
        NuovaRiga.Tag = Puntatore

        ' Esplosione delle informazioni di configurazione (icona, dettaglio (stringa)).
        IconaEsagerataCorrente.GeneraStringaIconaPerModello(NomeServer, NomeDataBase, SIDOrganizzazione, TipoHardware, ProduttoreHardware, ModelloHardware)
        ' StringaHardwareCorrente is valid only after GeneraStringaIconaPerModello has run for
        ' this model. The icon's index is computed from the hardware type, not from the model.
        Dim cellaEstesa As LanleRix.ImageControls.DataGridViewImageAndTextCell = GrigliaDatiVB(GrigliaDatiVB.Columns("Modello").Index, UltimoIndice)
        cellaEstesa.Immagine = IconaEsagerataCorrente.ImageListIconeDinamiche_internal.Images(IconaEsagerataCorrente.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, TipoHardware))
        cellaEstesa.Testo = IconaEsagerataCorrente.StringaHardwareCorrente

        ' Columns are resized only while the new row is inside the visible area. For example, with
        ' the first displayed row at 0 and 12 rows displayed, rows 0 to 12 cause a resize and
        ' later rows do not, so long results do not resize on every row.
        If UltimoIndice <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If


    End Sub

    ''' <summary>
    ''' Runs on every keystroke: it clears the grid, queries the organization's models whose part
    ''' number contains the typed text, and adds a row for each match. If the text is blank or the
    ''' server or database is missing, it only clears the grid.
    ''' </summary>
    Private Sub TextBoxPartNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxPartNumber.TextChanged
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim DataReader As SqlClient.SqlDataReader = Nothing
        Dim SqlCmd As SqlClient.SqlCommand
        Dim StrSql As String
        Dim ErroreDB As Boolean
        Dim StringaErroreDB As String = ""

        Dim sp As New StoredProcedures.SP(ConnectionTimeOut)

        ' Se siamo in inizializzazione del form svuota la griglia ed esce.
        If SwFormInCaricamento Then
            GrigliaDatiVB.Rows.Clear()
            Exit Sub
        End If

        ' Controlli per vedere se si possono reperire i dati dal database per il caricamento della griglia.
        If NomeServer = "" Or NomeDataBase = "" Or Trim(TextBoxPartNumber.Text) = "" Then
            GrigliaDatiVB.Rows.Clear()
            Exit Sub
        End If


        ' Stays set for the whole search, so a TextChanged raised meanwhile only clears the grid
        ' and does not start a nested query.
        SwFormInCaricamento = True

        GrigliaDatiVB.Rows.Clear()
        ConnessioneDB = New SqlClient.SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreDB = True
            StringaErroreDB = ex.Message
        End Try
        If Not ErroreDB Then
            ' Calcola le righe aderenti alla RC.
            StrSql = "Select SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware"
            StrSql += " from ModelliHardware"
            StrSql += " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Both sides are trimmed and upper-cased, so the match is a case-insensitive
            ' substring. For example, typing " ab1 " sends "AB1", which matches a stored "xab12 ".
            StrSql += "   and upper(rtrim(ltrim(PartNumber))) like '%' + @PartNumber + '%'"
            StrSql += " order by PartNumber"
            ErroreDB = False
            SqlCmd = New SqlClient.SqlCommand(StrSql, ConnessioneDB)
            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            SqlCmd.Parameters.AddWithValue("@PartNumber", UCase(Trim(TextBoxPartNumber.Text)))
            Try
                DataReader = SqlCmd.ExecuteReader
            Catch ex As Exception
                ErroreDB = True
                StringaErroreDB = ex.Message
            End Try
            If Not ErroreDB Then
                With DataReader
                    If .HasRows Then
                        While .Read
                            ' These fields are overwritten for each row read, so after a search
                            ' they hold the last row's identifiers until a double-click replaces
                            ' them.
                            SIDTipoHardware = .GetGuid(0)
                            SIDProduttoreHardware = .GetGuid(1)
                            SIDModelloHardware = .GetGuid(2)
                            AggiungiRigaTabellaHardware(SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)
                        End While
                    End If
                    .Close()
                End With
            Else
                ' Mostra messaggio errore.
                MsgBox(StringaErroreDB, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Reached only if Open succeeded; it runs after both a successful read and a failed
            ' command.
            ConnessioneDB.Close()
        Else
            ' Mostra messaggio errore.
            MsgBox(StringaErroreDB, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        SwFormInCaricamento = False

    End Sub

    Private Sub GrigliaDatiVB_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaDatiVB.CellContentClick

    End Sub

    ''' <summary>
    ''' Confirms the choice: takes the identifiers from the selected row's Tag, sets ValoreRitorno
    ''' and closes, so ShowDialogConDati returns them.
    ''' </summary>
    Private Sub GrigliaDatiVB_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GrigliaDatiVB.CellMouseDoubleClick
        Dim Puntatore As StoredProcedures.PuntatoreTipoHardware
        ' A negative RowIndex means the column header was double-clicked.
        If e.RowIndex >= 0 Then
            ' Uses the first selected row rather than e.RowIndex, so it relies on the double-click
            ' having selected the clicked row.
            Puntatore = GrigliaDatiVB.SelectedRows(0).Tag
            SIDTipoHardware = Puntatore.SIDTipoHardware
            SIDProduttoreHardware = Puntatore.SIDProduttoreHardware
            SIDModelloHardware = Puntatore.SIDModelloHardware

            ValoreRitorno = True
            Me.Close()
        End If

    End Sub

End Class
