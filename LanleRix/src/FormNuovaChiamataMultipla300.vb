' A modal dialog that gathers the settings for opening tickets on several hardware items at once,
' then passes them to a confirmation form. Callers must use ShowDialogConDati: it sets up the
' connection settings, fills the embedded OggettoApriChiamataMultipla control and shows the form.
' On confirm, ButtonApriChiamate_Click copies the control's values into this form's fields and
' works out which operator to assign. It then runs up to four yes/no prompts, each switched on by
' a registry key, before closing this form and handing every value to
' FormNuovaChiamataMultiplaLog300. Cancelling sets NumeroChiamata to -1 and closes the form.
Imports System.Windows.Forms
Imports LanleRix.Forms

Imports LanleRix.ModuliStampa
Imports LanleRix.StoredProcedures

Public Class FormNuovaChiamataMultipla300

    'Variabili automatiche
    Private SwControlloInizializzato As Boolean = False
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Int16
    Private VersioneDataBase As Version
    Private LogiXSP As SP
    Private ChiaviRegistro As LanleRix.Registry.ChiaviRegistro

    'Variabili ricevute
    Private SIDOrganizzazione As Guid
    Private AnnoRiferimento As Integer
    Private NumeroChiamata As Long

    Private SIDPostazione As Guid
    Private ListaSIDHardware As SortedList

    Private SwUsaContattoSpecificatoManualmente As Boolean = False
    Private TipoTelefonoPreferenziale As TipoTelefono
    Private NomeContatto As String
    Private TelefonoContatto As String
    Private EMailContatto As String

    Private SIDGuasto As Guid
    Private NoteGuasto As String

    Private SIDContratto As Guid
    Private SIDPriorità As Guid
    Private SIDCopertura As Guid

    Private SIDFlag1 As Guid
    Private NoteFlag1 As String
    Private SIDFlag2 As Guid
    Private NoteFlag2 As String
    Private SIDFlag3 As Guid
    Private NoteFlag3 As String

    Private SIDGruppoSupporto As Guid
    Private SIDOperatoreDaAssegnare As Guid
    Private SwAssegnaChiamataDopoApertura As Boolean

    Private ProgressBarCaricamentoDati As ProgressBar

    ''' <summary>
    ''' Only the first call stores the connection values and creates SP and ChiaviRegistro. Later
    ''' calls with different arguments change nothing, so the first settings stay in force.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                    ByVal ConnectionTimeOut As Int16, _
                                    ByVal VersioneDatabase As Version)

        If SwControlloInizializzato = False Then
            SwControlloInizializzato = True

            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            Me.VersioneDataBase = VersioneDatabase

            LogiXSP = New SP(ConnectionTimeOut)
            ' ChiaviRegistro must exist before ButtonApriChiamate_Click reads its warning flags,
            ' which is why ShowDialogConDati runs this setup first.
            ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
        End If

    End Sub

    ''' <summary>
    ''' Order matters: initialise, keep references to the hardware list and progress bar, load the
    ''' embedded control, then block in ShowDialog until the form closes.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16, ByVal VersioneDB As Version, _
                                ByRef ListaHardware As SortedList, _
                                ByRef ProgressBarCaricamento As ProgressBar)
        InizializzaControllo(Server, DataBase, ConnTimeOut, VersioneDB)

        ListaSIDHardware = ListaHardware
        ProgressBarCaricamentoDati = ProgressBarCaricamento

        ' Uses the stored Me fields, not the arguments, so a second call still loads with the
        ' first settings. The date format comes from the shared ModuloInizio registry keys, not
        ' from this form's ChiaviRegistro.
        OggettoApriChiamataMultipla.CaricaDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.VersioneDataBase, _
                                             ListaSIDHardware, ModuloInizio.ChiaviRegistro_public.FormatoDataLunga)
        Me.ShowDialog()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' -1 marks the cancel path; this value is never set to anything else in this file.
        NumeroChiamata = -1
        Me.Close()
    End Sub

    Private Sub ButtonApriChiamate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriChiamate.Click

        ' Copies a snapshot of the control's values into fields, so they are still available after
        ' Me.Close below.
        With OggettoApriChiamataMultipla
            SwUsaContattoSpecificatoManualmente = .SwUsaContattoSpecificatoManualmente
            TipoTelefonoPreferenziale = .TipoTelefonoPreferenziale
            NomeContatto = .NomeContatto
            TelefonoContatto = .TelefonoContatto
            EMailContatto = .EMailContatto

            SIDGuasto = .SIDGuasto
            NoteGuasto = .NoteGuasto

            SIDFlag1 = .SIDFlag1
            NoteFlag1 = .NoteFlag1
            SIDFlag2 = .SIDFlag2
            NoteFlag2 = .NoteFlag2
            SIDFlag3 = .SIDFlag3
            NoteFlag3 = .NoteFlag3

            SIDContratto = .SIDContratto
            SIDCopertura = .SIDCopertura
            SIDPriorità = .SIDPriorità

            SIDGruppoSupporto = .SIDGruppoSupporto
            SwAssegnaChiamataDopoApertura = .SwAssegnaChiamataDopoApertura

        End With

        ' The Tag of the first selected row is used as the operator SID. With no row selected,
        ' assignment is switched off whatever the control said, and the operator becomes
        ' GUID_NULLO.
        If OggettoApriChiamataMultipla.GridOperatori.SelectedRows.Count > 0 Then
            SIDOperatoreDaAssegnare = OggettoApriChiamataMultipla.GridOperatori.SelectedRows(0).Tag
        Else
            SwAssegnaChiamataDopoApertura = False
            SIDOperatoreDaAssegnare = GUID_NULLO
        End If

        ' Filtro links the checks: each later prompt runs only while Filtro is still True. For
        ' example, if the fault SID is GUID_SISTEMA, the warning key is on and the user answers
        ' No, Filtro becomes False. The priority, coverage and notes checks are then skipped, and
        ' the dialog stays open so the user can correct the data.
        Dim Filtro As Boolean
        If ChiaviRegistro.AperturaTicketAvvisaSeCodiceGuastoMancante = True And SIDGuasto = GUID_SISTEMA Then
            If MsgBox(My.Resources.Il_tipo_guasto_non_è_stato_specificato_Vuoi_procedere_ugualmente, _
                      MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then
                Filtro = True
            Else : Filtro = False
            End If
        Else : Filtro = True
        End If

        If Filtro = True Then
            ' One key, AperturaTicketAvvisaSeDatiContrattoIncompleti, controls both the priority
            ' check here and the coverage check below.
            If ChiaviRegistro.AperturaTicketAvvisaSeDatiContrattoIncompleti = True And SIDPriorità = GUID_SISTEMA Then
                If MsgBox(My.Resources.La_priorità_del_contratto_non_è_stata_specificata_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Filtro = True
                Else : Filtro = False
                End If
            Else : Filtro = True
            End If
        End If

        If Filtro = True Then
            If ChiaviRegistro.AperturaTicketAvvisaSeDatiContrattoIncompleti = True And SIDCopertura = GUID_SISTEMA Then
                If MsgBox(My.Resources.La_copertura_del_contratto_non_è_stata_specificata_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Filtro = True
                Else : Filtro = False
                End If
            Else : Filtro = True
            End If
        End If

        If Filtro = True Then
            If ChiaviRegistro.AperturaTicketAvvisaSeDatiGuastoIncompleti = True And _
               Trim(NoteGuasto) = "" Then
                If MsgBox(My.Resources.Note_guasto_non_specificate_Vuoi_procedere_ugualmente, _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Filtro = True
                Else : Filtro = False
                End If
            Else : Filtro = True
            End If
        End If

        If Filtro = True Then
            ' This form is closed first, and the confirmation form then opens as its own dialog
            ' using the values already copied into fields. It is disposed once its dialog returns.
            Dim FormConfermaChiamata As New FormNuovaChiamataMultiplaLog300
            Me.Close()
            FormConfermaChiamata.ShowDialogConDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.VersioneDataBase, _
                                                   ListaSIDHardware, _
                                                   SwUsaContattoSpecificatoManualmente, TipoTelefonoPreferenziale, _
                                                   NomeContatto, TelefonoContatto, EMailContatto, _
                                                   SIDGuasto, NoteGuasto, _
                                                   SIDContratto, SIDCopertura, SIDPriorità, _
                                                   SIDGruppoSupporto, SwAssegnaChiamataDopoApertura, SIDOperatoreDaAssegnare, _
                                                   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, _
                                                   ProgressBarCaricamentoDati)
            FormConfermaChiamata.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Once called, this leaves the open-tickets button disabled for the rest of the dialog's life.
    ''' </summary>
    Private Sub OggettoApriChiamata_DisabilitaAperturaChiamata()
        ButtonApriChiamate.Enabled = False
    End Sub

    ''' <summary>
    ''' Sets the localised texts, then the tab order: embedded control 0, Help 1, Open 2, Cancel 3.
    ''' </summary>
    Private Sub FormNuovaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call GlobalizzaControlli()

        Dim TabIndex As Integer = 0
        OggettoApriChiamataMultipla.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        ButtonHelp.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        ButtonApriChiamate.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        ButtonAnnulla.TabIndex = TabIndex
    End Sub

    ''' <summary>
    ''' Loads the window title and button captions from the resource strings.
    ''' </summary>
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Apertura_ticket_multipli
        ButtonApriChiamate.Text = My.Resources.Apri_ticket
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
    Handles ButtonHelp.Click
        ' Opens the ticket-opening topic in the help file that Help35 exposes, with this form as
        ' the owner window.
        Dim Help As New LanleRix.StoredProcedures.Help35
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(30)
        ModuliComuni.ShowHelp(Me, Help.HelpFile, _
                              HelpNavigator.Topic, _
                              Help.TPHelpDeskTicketApertura)
    End Sub

End Class
