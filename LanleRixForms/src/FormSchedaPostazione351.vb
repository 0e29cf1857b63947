' Shows a modal dialog for viewing and editing one workstation's properties, while the embedded
' properties control does the actual loading and saving. ShowDialogConDati initializes the
' database helpers once and stores the organization-to-room identifiers. When the workstation
' identifier is not GUID_NULLO, it first runs a count query and requires exactly one matching row
' before loading the control and showing the form. A dirty flag, driven by the control's events,
' makes closing ask before edits are discarded. The function returns true only after OK's
' create-or-modify call succeeds.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

Public Class FormSchedaPostazione351
    ''' <summary>
    ''' Result of ShowDialogConDati; only ButtonOK_Click sets it to True, so any other way of
    ''' closing leaves it False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Dirty flag: set by the control's ValoriModificati event, and cleared after loading, on
    ''' ValoriSalvati and on a successful OK; FormClosing reads it to decide whether to ask for
    ''' confirmation.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    ''' <summary>
    ''' Makes InizializzaControllo effective only once per form instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short


    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = Nothing

    Dim LogiXSP_internal As SP
    Dim ModuliComuni_internal As ModuliComuni.ModuliComuni


    ''' <summary>
    ''' The seven identifiers are copied from the ShowDialogConDati arguments and passed to
    ''' CaricaDati; the save and mail buttons reuse only the organization and workstation ones.
    ''' </summary>
    Dim SIDOrganizzazione_internal As Guid
    Dim SIDArea_internal As Guid
    Dim SIDSito_internal As Guid
    Dim SIDBuilding_internal As Guid
    Dim SIDPiano_internal As Guid
    Dim SIDRoom_internal As Guid
    Dim SIDPostazione_internal As Guid
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' inizializzazione e verifica delle connessione al database.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        ' Later calls return here, so a different server, database or timeout passed afterwards is
        ' ignored and the helpers keep their first settings.
        If SwControlloInizializzato_internal Then
            Exit Sub
        End If
        SwControlloInizializzato_internal = True
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        ' LogiXSP_internal supplies the connection string for the existence check;
        ' ModuliComuni_internal serves the help, save and mail buttons.
        LogiXSP_internal = New SP(ConnectionTimeOut)
        ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

    End Sub

    Friend Shadows Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid, _
                                             ByVal SIDRoom As Guid, ByVal SIDPostazione As Guid) As Boolean

        Dim SwOK As Boolean = False
        Dim CnPostazioni As SqlConnection
        Dim SwErroreCn As Boolean = False
        Dim StringaSQLPostazioni As String = ""
        Dim CmPostazioni As SqlCommand
        Dim DrPostazioni As SqlDataReader = Nothing
        Dim MessaggioPostazioni As String = ""

        ' Must run before the existence check, because that check builds its connection string
        ' through LogiXSP_internal.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDPostazione_internal = SIDPostazione
        SIDArea_internal = SIDArea
        SIDSito_internal = SIDSito
        SIDBuilding_internal = SIDBuilding
        SIDPiano_internal = SIDPiano
        SIDRoom_internal = SIDRoom

        ' An empty workstation identifier skips the database check entirely and goes straight to
        ' loading the control.
        If SIDPostazione_internal = GUID_NULLO Then
            SwOK = True
        Else
            'ricerca se la postazione è già presente
            CnPostazioni = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ' An open failure is only recorded; SwOK stays False, the message is shown below,
                ' the dialog never opens and False is returned.
                CnPostazioni.Open()
            Catch ex As Exception
                SwErroreCn = True
                MessaggioPostazioni = ex.Message
            End Try

            If Not SwErroreCn Then
                ' Parameterized count of rows matching both organization and workstation; only a
                ' count of exactly 1 lets the dialog open.
                StringaSQLPostazioni = "Select count(*)"
                StringaSQLPostazioni = StringaSQLPostazioni & " from Postazioni"
                StringaSQLPostazioni = StringaSQLPostazioni & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQLPostazioni = StringaSQLPostazioni & "   and SIDPostazione = @SIDPostazione"
                CmPostazioni = New SqlCommand(StringaSQLPostazioni, CnPostazioni)
                CmPostazioni.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                CmPostazioni.Parameters.AddWithValue("@SIDPostazione", SIDPostazione_internal)
                Try
                    ' A query failure is reported below; the connection is still closed afterwards
                    ' in both outcomes.
                    DrPostazioni = CmPostazioni.ExecuteReader()
                Catch ex As Exception
                    SwErroreCn = True
                    MessaggioPostazioni = ex.Message
                End Try

                If Not SwErroreCn Then
                    With DrPostazioni
                        ' Count(*) normally returns a single row; if none came back, SwOK stays
                        ' False and no message is shown.
                        If .HasRows Then
                            .Read()
                            ' Example: a count of 0 (no such workstation for this organization)
                            ' shows the "does not exist" message and the function returns False
                            ' without showing the form.
                            If .GetInt32(0) = 1 Then
                                SwOK = True
                            Else
                                MsgBox(My.Resources.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            End If
                        End If
                        .Close()
                    End With
                Else
                    MsgBox(MessaggioPostazioni, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If
                CnPostazioni.Close()
            Else
                MsgBox(MessaggioPostazioni, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End If
        End If

        If SwOK Then
            ' The control is filled before the title is set, because DescrizionePostazione is read
            ' from the loaded control.
            ControlloProprietàPostazione351.CaricaDati(NomeServer_internal, _
                                                     NomeDataBase_internal, _
                                                     ConnectionTimeOut_internal, _
                                                     SIDOrganizzazione_internal, _
                                                     SIDArea_internal, _
                                                     SIDSito_internal, _
                                                     SIDBuilding_internal, _
                                                     SIDPiano_internal, _
                                                     SIDRoom_internal, _
                                                     SIDPostazione_internal)


            Me.Text = My.Resources.Resources.Proprietà_postazione & " " & ControlloProprietàPostazione351.DescrizionePostazione
            ' Clears any modification flag raised while the control was being filled, so closing
            ' right away does not prompt.
            SwValoriModificati_internal = False
            ' Blocks until the form closes; the return below then reflects whether OK succeeded.
            ShowDialog()
        End If
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Runs for every close path, including Annulla and the window's close box; answering No
    ''' cancels the close and keeps the edits on screen.
    ''' </summary>
    Private Sub FormSchedaPostazione350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If


    End Sub

    ''' <summary>
    ''' Assigns consecutive tab indexes 0 to 6: the properties control first, then Help, Save, Send,
    ''' Change log, OK and Cancel.
    ''' </summary>
    Private Sub FormProprietàPostazione350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Ord As Integer = 0

        GlobalizzaControlli()

        '******************************************************************************************
        ControlloProprietàPostazione351.TabIndex = Ord
        Ord += 1
        ButtonHelp.TabIndex = Ord
        Ord += 1
        ButtonSalva.TabIndex = Ord
        Ord += 1
        ButtonInviaA.TabIndex = Ord
        Ord += 1
        ButtonLogModifiche.TabIndex = Ord
        Ord += 1
        ButtonOK.TabIndex = Ord
        Ord += 1
        ButtonAnnulla.TabIndex = Ord
        '******************************************************************************************

    End Sub

    ''' <summary>
    ''' Initial focus is delegated to the control once the form is actually visible.
    ''' </summary>
    Private Sub FormSchedaPostazione350_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ControlloProprietàPostazione351.SetFocusIniziale()
    End Sub

    ''' <summary>
    ''' Sets localized texts; the title repeats what ShowDialogConDati set, and only the OK and
    ''' Cancel captions are set here.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Proprietà_postazione & " " & ControlloProprietàPostazione351.DescrizionePostazione

        ButtonOK.Text = My.Resources.Resources.OK
        ButtonAnnulla.Text = My.Resources.Resources.Annulla

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim H As New Help35
        ModuliComuni_internal.ShowHelp(Me, H.HelpFile, HelpNavigator.Topic, H.TPAssetSchedePostazioneProprietà)
    End Sub

    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        ' Uses the stored identifiers directly; the dirty flag is not touched by this button.
        ModuliComuni_internal.SalvaOggettoPostazioneXML(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDPostazione_internal)
    End Sub

    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click
        Dim NomeFileXML As String = ""
        ' The returned file name becomes the mail attachment below.
        NomeFileXML = ModuliComuni_internal.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDPostazione_internal, ControlloProprietàPostazione351.DescrizionePostazione)


        Dim ApplOutLook As Object
        Dim VersioneOutLook As Short
        Dim xmail As Object
        Try
            ' Outlook is late-bound through COM, so any failure, including Outlook not being
            ' installed, lands in the Catch and is shown together with the system message.
            ApplOutLook = CreateObject("Outlook.application")
            VersioneOutLook = Val(ApplOutLook.GetNameSpace("MAPI").Application.Version)
            'Create a new mail item
            xmail = ApplOutLook.createitem(0)
            'Subject of the mail
            xmail.Subject = My.Resources.Resources.Invio_postazione & ": " & ControlloProprietàPostazione351.DescrizionePostazione
            xmail.Attachments.Add(NomeFileXML, 1)
            ' Opens the mail window for the user to complete and send, rather than sending it.
            xmail.Display()
        Catch ex As Exception
            MsgBox(My.Resources.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ButtonLogModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click
        Me.Cursor = Cursors.WaitCursor
        ' The wait cursor covers the time the control takes to show the change list.
        ControlloProprietàPostazione351.MostraElencoModifiche()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Closing goes through FormClosing, which asks for confirmation if unsaved changes exist.
        Me.Close()
    End Sub

    Private Sub OggettoProprietàPostazione350_ValoriSalvati() Handles ControlloProprietàPostazione351.ValoriSalvati
        SwValoriModificati_internal = False
    End Sub

    Private Sub OggettoProprietàPostazione350_ValoriModificati() Handles ControlloProprietàPostazione351.ValoriModificati
        SwValoriModificati_internal = True
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The form closes only when the control's create-or-modify call returns True; otherwise it
        ' stays open. The flag is cleared first so FormClosing does not prompt after a successful
        ' save.
        If ControlloProprietàPostazione351.SPPostazioneCreaOModifica Then
            SwValoriModificati_internal = False
            ValoreRitorno_internal = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Forwards values from the control, so callers can still read them after ShowDialogConDati
    ''' returns.
    ''' </summary>
    Public ReadOnly Property SIDTipoPostazione() As Guid
        Get
            Return ControlloProprietàPostazione351.SIDTipoPostazione
        End Get
    End Property
    Public ReadOnly Property DescrizionePostazione() As String
        Get
            Return ControlloProprietàPostazione351.DescrizionePostazione
        End Get
    End Property

    Private Sub ControlloProprietàPostazione350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub ControlloProprietàPostazione350_RichiestaModificaPuntatorePostazione(ByVal SIDPostazione As System.Guid)
        MsgBox(My.Resources.Resources.Impossibile_visualizzare_un_altra_postazione_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

    End Sub
End Class
