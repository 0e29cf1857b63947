' A modal dialog that chooses the default print module of one type for an organization, and
' whether that module is locked. ShowDialogConDati stores the connection data, type, organization
' and current module id, and presets the checkbox. It then fills the combo through
' CaricaModuliStampa, which reads those fields, and shows the form. ButtonOK_Click saves the
' choice through one of two stored procedures picked by module type and raises SwPremutoOK. Only
' when that flag is set does ShowDialogConDati copy the selected id and lock state back through
' its ByRef parameters.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.FunzioniRentador
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports System.Data.SqlClient

Partial Public Class FormProprietàOrganizzazioneImpostaModuliStampa

    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConnectionTimeOut As Short
    Dim VersioneDataBase As Version
    Dim SIDOrganizzazione As Guid
    Dim SIDModuloStampaCorrente As Guid
    Dim TipoModuloDaModificare As ModuliStampa.TipoModulo

    ''' <summary>
    ''' Only a successful save sets this to True. Cancelling or closing the window leaves the
    ''' caller's ByRef values unchanged.
    ''' </summary>
    Dim SwPremutoOK As Boolean = False

    Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal TipoModulo As ModuliStampa.TipoModulo, ByVal Organizzazione As Guid, ByRef ModuloStampaCorrente As Guid, ByRef ModuloStampaCorrenteBloccato As Boolean)

        Dim SP As New SP(ConnTimeOut)

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = SP.VersioneRidottaDatabase(NomeServer, NomeDataBase)

        TipoModuloDaModificare = TipoModulo
        SIDOrganizzazione = Organizzazione
        SIDModuloStampaCorrente = ModuloStampaCorrente

        ' This is set before the list loads because CaricaModuliStampa unchecks it when the
        ' current module is not found.
        CheckBoxModuloStampaBloccato.Checked = ModuloStampaCorrenteBloccato

        CaricaModuliStampa()

        Me.ShowDialog()
        If SwPremutoOK Then
            ' Tag holds a Guid: a real module id, GUID_NULLO for the "not defined" entry, or the
            ' previous current id in the access-denied case.
            ModuloStampaCorrente = Me.ImageComboModuliStampa.SelectedItem.Tag
            ModuloStampaCorrenteBloccato = Me.CheckBoxModuloStampaBloccato.Checked
        End If

    End Sub

    Private Sub FormProprietàOrganizzazioneImpostaModuliStampa_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        GlobalizzaControlli()

        LabelModuloStampa.BackColor = Color.Transparent
        CheckBoxModuloStampaBloccato.BackColor = Color.Transparent

        Dim Tabulatore As Integer = 0

        ImageComboModuliStampa.TabIndex = Tabulatore
        Tabulatore += 1

        CheckBoxModuloStampaBloccato.TabIndex = Tabulatore
        Tabulatore += 1

        ButtonOK.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonAnnulla.TabIndex = Tabulatore

    End Sub
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Configurazione_moduli_di_stampa

        LabelModuloStampa.Text = My.Resources.Modulo_predefinito
        CheckBoxModuloStampaBloccato.Text = My.Resources.Modulo_bloccato

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub


    ''' <summary>
    ''' Fills the combo with a placeholder at index 0, followed by one item per module of the
    ''' current type, sorted by description. Riga follows the combo index, so the first database row
    ''' sits at 1. With three modules and the current one second, SelectedIndex becomes 2.
    ''' </summary>
    Public Sub CaricaModuliStampa()

        Dim Icona As New Icone()
        Dim CommandSQL As String
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String
        Dim Myconnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SIDModuloStampa As Guid
        Dim DescrizioneModuloStampa As String
        Dim PaginaWidth As Integer
        Dim PaginaHeight As Integer
        Dim SwTrovato As Boolean = False
        Dim Riga As Integer
        Dim SP As New SP(ConnectionTimeOut)
        Dim ImageControlItem As ImageControlItem

        ImageControlItem = New ImageControlItem()
        ImageControlItem.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_MODULO_STAMPA)
        ImageControlItem.Text = My.Resources.Modulo_non_definito
        ' Choosing this placeholder saves GUID_NULLO as the module.
        ImageControlItem.Tag = GUID_NULLO

        ImageComboModuliStampa.AddItem(ImageControlItem)

        ' Ricerca dei moduli disponibili nel DB
        Myconnection = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Myconnection.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try
        ' If opening fails, the error is shown here. ExecuteReader then throws inside its own Try,
        ' so the access-denied branch below runs.
        If Not SwErrore Then
            CommandSQL = "Select SIDModuloStampa, DescrizioneModuloStampa, PaginaWidth, PaginaHeight"
            CommandSQL = CommandSQL & " from ModuliStampa"
            CommandSQL = CommandSQL & " where TipoModulo = @TipoModulo"
            CommandSQL = CommandSQL & " order by DescrizioneModuloStampa"
        Else
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        MyCommand = New SqlCommand(CommandSQL, Myconnection)
        ' The enum is passed as an Integer to match the TipoModulo column.
        MyCommand.Parameters.AddWithValue("@TipoModulo", CInt(TipoModuloDaModificare))
        Try
            MyReader = MyCommand.ExecuteReader()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try
        If Not SwErrore Then
            With MyReader
                If .HasRows Then
                    Riga = 1
                    While .Read
                        SIDModuloStampa = .GetGuid(0)
                        DescrizioneModuloStampa = Trim(.GetString(1))
                        PaginaWidth = .GetInt32(2)
                        PaginaHeight = .GetInt32(3)
                        ImageControlItem = New ImageControlItem()
                        ImageControlItem.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_MODULO_STAMPA)
                        ' A description "Ticket" with sizes 80 and 200 is displayed as "Ticket (80
                        ' x 200)".
                        ImageControlItem.Text = DescrizioneModuloStampa & " (" & PaginaWidth & " x " & PaginaHeight & ")"
                        ImageControlItem.Tag = SIDModuloStampa

                        ImageComboModuliStampa.AddItem(ImageControlItem)

                        ' Guids are matched by their string form.
                        If SIDModuloStampa.ToString = SIDModuloStampaCorrente.ToString Then
                            SwTrovato = True
                            ImageComboModuliStampa.SelectedIndex = Riga
                        End If

                        Riga += 1
                    End While
                End If

                .Close()

                ' When the current id is not among the rows, including when it is GUID_NULLO, the
                ' placeholder is selected and the lock is cleared, overriding the caller's value.
                If Not SwTrovato Then
                    ImageComboModuliStampa.SelectedIndex = 0
                    CheckBoxModuloStampaBloccato.Checked = False
                End If

            End With
        Else
            ' After a query failure the list holds one disabled item whose Tag keeps the current
            ' id. Pressing OK therefore resends the existing module.
            ImageComboModuliStampa.Clear()
            ImageControlItem = New ImageControlItem()
            ImageControlItem.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_MODULO_STAMPA_VIETATO)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = SIDModuloStampaCorrente
            ImageComboModuliStampa.AddItem(ImageControlItem)

            ImageComboModuliStampa.SelectedIndex = 0
            ImageComboModuliStampa.Enabled = False
        End If

        ' Disposing closes the connection on both the success and the error path.
        Myconnection.Dispose()

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim SP As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' The module type picks which procedure stores the selection and lock flag.
        Select Case TipoModuloDaModificare

            Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                SP.SPOrganizzazioneModuloStampaChiamateModifica(NomeServer, NomeDataBase, SIDOrganizzazione, Me.ImageComboModuliStampa.SelectedItem.Tag, Me.CheckBoxModuloStampaBloccato.Checked)

            Case ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                SP.SPOrganizzazioneModuloStampaHardwareModifica(NomeServer, NomeDataBase, SIDOrganizzazione, Me.ImageComboModuliStampa.SelectedItem.Tag, Me.CheckBoxModuloStampaBloccato.Checked)

        End Select

        ' On success the flag is raised before closing so the caller receives the new values. On
        ' failure the dialog stays open.
        If Not SP.ErroreProcedura Then
            SwPremutoOK = True
            Me.Close()
        Else
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        ' Clearing the flag ensures the caller's module and lock values stay as they were.
        SwPremutoOK = False
        Me.Close()

    End Sub
End Class
