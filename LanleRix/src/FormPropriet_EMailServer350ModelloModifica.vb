''' <summary>
''' Dialog that hosts ControlloMailFormAvanzato to edit a mail template and reports whether any save
''' happened. ShowDialogConDati initializes the form once, passes the call's data to the control,
''' shows the form modally and returns the result flag. The control's ValoriModificati and
''' ValoriSalvati events keep an unsaved-changes flag and the enabled state of ButtonSalvaEChiudi in
''' step. When the form closes, that flag decides whether to ask for confirmation. The window size
''' is read from the registry keys on first initialization and written back only when a close goes
''' ahead.
''' </summary>
Public Class FormProprietàEMailServer350ModelloModifica

    Private SwControlloInizializzato_internal As Boolean = False                        'Serve per eseguire l'inizializzazione una sola volta
    ''' <summary>
    ''' Set when the hosted control reports edits and cleared when it reports a save. FormClosing
    ''' asks for confirmation only while it is True.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    ''' <summary>
    ''' Value returned by ShowDialogConDati; a successful Modifica or SalvaCome sets it to True.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 0
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    Private TipoEvento_internal As StoredProcedures.MailTipoEvento = StoredProcedures.MailTipoEvento.ZZZ_PRIMO_VALORE                  'Tipo di evento associato al messaggio
    Private TipoInvio_internal As StoredProcedures.MailTipoInvio = StoredProcedures.MailTipoInvio.ZZZ_PRIMO_VALORE                         'Tipo dell'invio della messaggio
    Private TipoOggetto_internal As StoredProcedures.TipoOggettoChiamata = StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO

    ''' <summary>
    ''' The body runs only on the first call, so on later calls the stored server, database, timeout
    ''' and registry helper stay as first set, and the saved size is applied once.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
            Width = ChiaviRegistro_internal.FinestraTemplateMessaggioMail_Width
            Height = ChiaviRegistro_internal.FinestraTemplateMessaggioMail_Height
        End If
    End Sub

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal TipoEvento As StoredProcedures.MailTipoEvento, ByVal TipoInvio As StoredProcedures.MailTipoInvio, ByVal TipoOggetto As StoredProcedures.TipoOggettoChiamata, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid) As Boolean
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' Enabled again at each opening, because ValoriSalvati may have disabled it during an
        ' earlier showing.
        ButtonSalvaEChiudi.Enabled = True
        ValoreRitorno_internal = False
        TipoEvento_internal = TipoEvento
        TipoInvio_internal = TipoInvio
        TipoOggetto_internal = TipoOggetto
        ControlloMailFormAvanzato.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto)
        ' Blocks until the form closes, so the value returned below reflects the button handlers
        ' run meanwhile.
        ShowDialog()
        ' True if any save succeeded while the dialog was open, even if the user then pressed
        ' Chiudi. The flag is reset at each call, so only saves made during this call count.
        Return ValoreRitorno_internal
    End Function

    Private Sub FormProprietàEMailServer350ModelloCreaOModifica_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If

        ' The size is saved only when the close is not cancelled, so answering No leaves the
        ' registry values unchanged.
        If Not e.Cancel Then
            ChiaviRegistro_internal.FinestraTemplateMessaggioMail_Width = Width
            ChiaviRegistro_internal.FinestraTemplateMessaggioMail_Height = Height
        End If

    End Sub

    Private Sub FormProprietàEMailServer350ModelloCreaOModifica_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Gives the tab order control, Salva e chiudi, Salva come, Chiudi, numbered 0 to 3.
        Dim NumTab As Integer = 0

        GlobalizzaControlli()

        ControlloMailFormAvanzato.TabIndex = NumTab : NumTab += 1
        ButtonSalvaEChiudi.TabIndex = NumTab : NumTab += 1
        ButtonSalvaCome.TabIndex = NumTab : NumTab += 1
        ButtonChiudi.TabIndex = NumTab
    End Sub

    Public Sub GlobalizzaControlli()
        Text = My.Resources.Proprietà_del_modello
        ButtonSalvaEChiudi.Text = My.Resources.Salva_e_chiudi
        ButtonSalvaCome.Text = My.Resources.Salva_come
        ButtonChiudi.Text = My.Resources.Chiudi

    End Sub

    Private Sub ButtonModifica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalvaEChiudi.Click
        ' Closes only when Modifica reports success; otherwise the dialog stays open for
        ' corrections.
        If ControlloMailFormAvanzato.Modifica Then
            ValoreRitorno_internal = True
            Close()
        End If
    End Sub

    Private Sub ButtonSalvaCome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalvaCome.Click
        ' Unlike Salva e chiudi, this leaves the dialog open, but the returned result still
        ' becomes True.
        If ControlloMailFormAvanzato.SalvaCome Then
            ValoreRitorno_internal = True
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        ' Goes through FormClosing, which prompts if edits are still unsaved.
        Close()
    End Sub

    Private Sub ControlloMailFormAvanzato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloMailFormAvanzato.Load

    End Sub

    Private Sub ControlloMailFormAvanzato_ValoriModificati() Handles ControlloMailFormAvanzato.ValoriModificati
        SwValoriModificati_internal = True
        ' Re-enables the button that a previous save may have disabled.
        ButtonSalvaEChiudi.Enabled = True
    End Sub

    ''' <summary>
    ''' After a save, closing no longer prompts, and Salva e chiudi stays disabled until the next
    ''' edit.
    ''' </summary>
    Private Sub ControlloMailFormAvanzato_ValoriSalvati() Handles ControlloMailFormAvanzato.ValoriSalvati
        SwValoriModificati_internal = False
        ButtonSalvaEChiudi.Enabled = False
    End Sub
End Class
