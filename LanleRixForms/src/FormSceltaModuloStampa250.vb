' Shows a modal picker of print layouts of one kind, read from the ModuliStampa table, and returns
' the chosen layout's identifier, title and page size to the caller. ShowDialogConDati stores the
' connection settings and organization in fields. It then calls CaricaModuloStampaPredefinito to
' read the organization's default layout and lock flag, and CaricaModuliStampa to fill the combo
' and preselect that default, before ShowDialog runs. The OK and Cancel handlers only set
' SwPremutoOK_internal and close the form; ShowDialogConDati reads that flag and the selected
' item's Tag after the dialog returns. Database errors are reported in message boxes rather than
' thrown.
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni

Public Class FormSceltaModuloStampa250
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the OK button sets this to True, and ShowDialogConDati reads it after ShowDialog
    ''' returns. Because it starts False, closing the window any other way counts as a cancel.
    ''' </summary>
    Private SwPremutoOK_internal As Boolean = False

#Region " Variabili Private per le Property "

    Dim NomeServer_internal As String
    Dim NomeDataBase_internal As String
    Dim ConnectionTimeOut_internal As Int16
    Dim VersioneDataBase_internal As Version
    Dim SIDOrganizzazione_internal As Guid
    ''' <summary>
    ''' Filled by CaricaModuloStampaPredefinito; CaricaModuliStampa uses the SID to preselect the
    ''' matching entry, and the lock flag disables the combo so the default cannot be changed.
    ''' </summary>
    Dim SIDModuloStampaPredefinito_internal As Guid
    Dim ModuloStampaPredefinitoBloccato_internal As Boolean

#End Region

#Region " Metodi Pubblici "

    ''' <summary>
    ''' Returns GUID_NULLO when the dialog was not shown, was cancelled, or the selection could not
    ''' be read. The ByRef title and page size are written only when a layout is returned.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String,
                                      ByVal DataBase As String,
                                      ByVal ConnTimeOut As Int16,
                                      ByVal Organizzazione As Guid,
                                      ByVal TipoModulo As TipoModulo,
                                      ByRef TitoloModulo As String,
                                      ByRef PaginaWidth As Integer,
                                      ByRef PaginaHeight As Integer) As Guid

        NomeServer_internal = Server
        NomeDataBase_internal = DataBase
        ConnectionTimeOut_internal = ConnTimeOut
        SIDOrganizzazione_internal = Organizzazione

        Dim oModuloStampa As OggettoModuloStampa
        Dim oStoredProcedure As New SP(ConnectionTimeOut_internal)
        ' The database version decides below whether the hardware layout kind has a stored default
        ' to query.
        VersioneDataBase_internal = oStoredProcedure.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)


        Select Case TipoModulo

            Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE

                ' The default must be loaded before the list, because CaricaModuliStampa compares
                ' each row with SIDModuloStampaPredefinito_internal. If reading the default fails,
                ' the dialog is never shown and the result is GUID_NULLO.
                If CaricaModuloStampaPredefinito(LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE) = True Then
                    CaricaModuliStampa(TipoModulo)
                    Me.ShowDialog()
                End If

            Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE

                'verifica della versione del database 
                If VersioneDataBase_internal >= New Version(3, 0, 0) Then
                    If CaricaModuloStampaPredefinito(LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE) = True Then
                        CaricaModuliStampa(TipoModulo)
                        Me.ShowDialog()
                    End If
                Else
                    ' Older databases, for example 2.9.0 against 3.0.0, skip the default query.
                    ' The preset fields then keep their current values, and the combo's enabled
                    ' state is not changed.
                    CaricaModuliStampa(TipoModulo)
                    Me.ShowDialog()
                End If

        End Select


        ' A TipoModulo other than the two handled cases skips the dialog entirely and arrives here
        ' with the flag still False.
        If SwPremutoOK_internal Then
            Try
                ' The Tag holds the OggettoModuloStampa built in CaricaModuliStampa. The Catch
                ' covers a missing selection or a Tag of another type, such as the Guid placed on
                ' the access-denied entry.
                oModuloStampa = ImageComboModuliStampa.SelectedItem.Tag
                ShowDialogConDati = oModuloStampa.SIDModuloStampa
                TitoloModulo = oModuloStampa.DescrizioneModuloStampa
                PaginaWidth = oModuloStampa.Width
                PaginaHeight = oModuloStampa.Height
            Catch Ex As Exception
                ShowDialogConDati = ModuloFunzioni.GUID_NULLO
            End Try
        Else
            ShowDialogConDati = ModuloFunzioni.GUID_NULLO
        End If

    End Function

#End Region

#Region " Metodi Privati "


    ''' <summary>
    ''' Runs inside ShowDialog, after the combo has been filled, so the item count check sees the
    ''' loaded layouts.
    ''' </summary>
    Private Sub FormSceltaModuloStampaChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim n As Integer

        GlobalizzaControlli()
        LabelModuloStampaChiamate.BackColor = SystemColors.Control

        n = 0

        ' Tab order runs combo, help, OK, cancel, numbered 0 to 3.
        ImageComboModuliStampa.TabIndex = n : n += 1
        ButtonHelp.TabIndex = n : n += 1
        ButtonOK.TabIndex = n : n += 1
        ButtonAnnulla.TabIndex = n

        ' With no layouts there is nothing to return, so OK is disabled and only cancelling or
        ' closing the window remain.
        If ImageComboModuliStampa.Items.Count = 0 Then
            ButtonOK.Enabled = False
        End If

    End Sub

    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Selezione_modulo_di_stampa
        LabelModuloStampaChiamate.Text = My.Resources.Modulo_di_stampa
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Reads the default layout column and its lock column for the current organization, choosing
    ''' the column pair from TipoModulo. Returns False when opening the connection or running the
    ''' query fails. A missing organization row is not an error: it yields GUID_NULLO with no lock.
    ''' </summary>
    Public Function CaricaModuloStampaPredefinito(ByVal TipoModulo As TipoModulo) As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim TestoErrore As String
        Dim Istruzione As String
        Dim Stringa As SP

        Stringa = New SP(ConnectionTimeOut_internal)
        Connessione = New SqlClient.SqlConnection(Stringa.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            Connessione.Open()
        Catch Ex As Exception
            Errore = True
            TestoErrore = Ex.Message
        End Try

        If Errore = False Then
            Select Case TipoModulo
                Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                    Istruzione = "Select SIDModuloStampaChiamate, ModuloStampaChiamateBloccato"
                Case ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                    Istruzione = "Select SIDModuloStampaHardware, ModuloStampaHardwareBloccato"
            End Select

            Istruzione += " from Organizzazioni"
            Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"

            Comando = New SqlClient.SqlCommand(Istruzione, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)

            Try
                DataReader = Comando.ExecuteReader()
            Catch Ex2 As Exception
                Errore = True
                TestoErrore = Ex2.Message
            End Try

            If Errore = False Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        ' Only the first row is read, since the query filters on a single
                        ' organization SID.
                        SIDModuloStampaPredefinito_internal = .GetGuid(0)
                        ModuloStampaPredefinitoBloccato_internal = .GetBoolean(1)
                    Else
                        SIDModuloStampaPredefinito_internal = ModuloFunzioni.GUID_NULLO
                        ModuloStampaPredefinitoBloccato_internal = False
                    End If
                    .Close()
                End With
            Else
                MsgBox(TestoErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            Connessione.Close()
        Else
            MsgBox(TestoErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Runs even after an error, so the combo follows whatever lock value the field holds at
        ' that point.
        If ModuloStampaPredefinitoBloccato_internal Then
            ImageComboModuliStampa.Enabled = False
        Else
            ImageComboModuliStampa.Enabled = True
        End If

        CaricaModuloStampaPredefinito = (Not (Errore))

    End Function

#End Region

#Region " Metodi Private "

    ''' <summary>
    ''' Fills the combo with every layout of the given kind, sorted by description, and selects the
    ''' default layout if it is present, otherwise the first entry. If the connection or the query
    ''' fails, the list is replaced by a single disabled access-denied entry and OK is disabled.
    ''' </summary>
    Public Sub CaricaModuliStampa(ByVal TipoModulo As TipoModulo)
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim TestoErrore As String
        Dim Stringa As SP
        Dim Istruzione As String
        Dim TrovatoPredefinito As Boolean = False
        Dim ImageID As Guid
        Dim Descrizione As String
        Dim LunghezzaMax As Integer
        Dim AltezzaMax As Integer
        Dim oModuloStampa As OggettoModuloStampa
        Dim oImageControlItem As ImageControlItem
        Dim oIconeHardware As New Icone
        Dim PosizioneImmagine As Integer

        Stringa = New SP(ConnectionTimeOut_internal)
        Connessione = New SqlClient.SqlConnection(Stringa.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            Connessione.Open()
        Catch Ex As Exception
            Errore = True
            TestoErrore = Ex.Message
        End Try

        If Errore = False Then
            Istruzione = "Select SIDModuloStampa, DescrizioneModuloStampa, PaginaWidth, PaginaHeight"
            Istruzione += " from ModuliStampa"
            Istruzione += " where TipoModulo = @TipoModulo"
            Istruzione += " order by DescrizioneModuloStampa"
        Else
            MsgBox(TestoErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Built even when the connection did not open; running it then throws, which keeps Errore
        ' True and leads to the access-denied branch.
        Comando = New SqlClient.SqlCommand(Istruzione, Connessione)
        Comando.Parameters.AddWithValue("@TipoModulo", CInt(TipoModulo))

        Try
            DataReader = Comando.ExecuteReader()
        Catch Ex2 As Exception
            Errore = True
            TestoErrore = Ex2.Message
        End Try

        If Errore = False Then
            With DataReader
                If .HasRows Then

                    PosizioneImmagine = 0
                    Do While .Read()

                        ImageID = .GetGuid(0)
                        Descrizione = Trim(.GetString(1))
                        LunghezzaMax = .GetInt32(2)
                        AltezzaMax = .GetInt32(3)
                        ' Stored as the item's Tag so that ShowDialogConDati can read the SID,
                        ' description, Width and Height from the selection.
                        oModuloStampa = New OggettoModuloStampa(ModuloFunzioni.GUID_NULLO, ImageID, Descrizione, LunghezzaMax, AltezzaMax)

                        ' Each dimension is multiplied by 25.4, divided by 1000, and shown with up
                        ' to two decimals. For example, 8500 gives 215.9, and 11690 gives 296.926,
                        ' shown as 296.93.
                        Dim LungText As String = Format(LunghezzaMax * 25.4 / 1000, "#.##")
                        Dim AltText As String = Format(AltezzaMax * 25.4 / 1000, "#.##")

                        oImageControlItem = New ImageControlItem
                        oImageControlItem.Image = oIconeHardware.ImageListDinamica.Images(oIconeHardware.IMMAGINE_MODULO_STAMPA)
                        oImageControlItem.Text = Descrizione & " (" & LungText & " x " & AltText & " cm.)"
                        oImageControlItem.Tag = oModuloStampa
                        ImageComboModuliStampa.AddItem(oImageControlItem)

                        ' GUIDs are compared by their string form. If several rows matched, the
                        ' later one would stay selected.
                        If ImageID.ToString = SIDModuloStampaPredefinito_internal.ToString Then
                            TrovatoPredefinito = True
                            ImageComboModuliStampa.SelectedIndex = PosizioneImmagine
                        End If

                        PosizioneImmagine += 1

                    Loop
                End If
                .Close()
            End With
            Connessione.Close()


            ' Falls back to the first layout, which has the alphabetically first description
            ' because of the order by clause.
            If Not TrovatoPredefinito Then
                ImageComboModuliStampa.SelectedIndex = 0
            End If
        Else
            Connessione.Close()
            ImageComboModuliStampa.Clear()
            oImageControlItem = New ImageControlItem
            oImageControlItem.Image = oIconeHardware.ImageListDinamica.Images(oIconeHardware.IMMAGINE_MODULO_STAMPA_VIETATO)
            oImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ' The Tag here is a Guid rather than an OggettoModuloStampa, so reading it as a layout
            ' in ShowDialogConDati would fall into that method's Catch; OK is disabled in any
            ' case.
            oImageControlItem.Tag = SIDModuloStampaPredefinito_internal
            ImageComboModuliStampa.AddItem(oImageControlItem)

            ImageComboModuliStampa.SelectedIndex = 0
            ImageComboModuliStampa.Enabled = False
            ButtonOK.Enabled = False
        End If

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Close ends ShowDialog; the flag is what tells ShowDialogConDati that the selection
        ' should be returned.
        SwPremutoOK_internal = True
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        SwPremutoOK_internal = False
        Me.Close()
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        ' Opens the print-layout topic in the help file that Help35 supplies.
        Dim h As Help35 = New Help35
        Dim oModuliComuni30 As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(30S)
        oModuliComuni30.ShowHelp(Me, h.HelpFile, HelpNavigator.Topic, h.TPStrumentiModuliDiStampa)
    End Sub

#End Region

End Class
