''' <summary>
''' Shows a modal "save as" dialog that lets the user pick the mail event, send type, object type
''' and organisation, supplier and contract keys for a mail template. ShowDialogConDati initialises
''' the connection fields once and preloads the selection control with the caller's values. It then
''' shows the form and copies the control's selection back into the ByRef arguments.
''' ButtonSalva_Click asks before overwriting when a template already exists for that selection, and
''' only a confirmed save sets the returned flag to True. The caller must check the return value,
''' because the ByRef arguments are overwritten even after a cancel.
''' </summary>
Public Class FormProprietàEMailServer350ModelloSalvaCome350

#Region " Dichiarazioni "


  '-------------------------------- Variabili Private ----------------------------------
  Private ValoreRitorno_internal As Boolean = False
  ''' <summary>
  ''' Guards InizializzaControllo so that the connection values and the SP instance are set only
  ''' once per form instance.
  ''' </summary>
  Private SwControlloInizializzato_internal As Boolean = False

  Private NomeServer_internal As String
  Private NomeDatabase_internal As String
  Private ConnectionTimeOut_internal As Short

  'Classe procedure remote
  Private LogiXSP_internal As LanleRix.StoredProcedures.SP


#End Region


#Region "Procedure Private"


  Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

    ' Later calls with different server or database values are ignored; the first values stay in
    ' use.
    If Not SwControlloInizializzato_internal Then
      SwControlloInizializzato_internal = True

      'Memorizzo i valori passati come parametro
      NomeServer_internal = NomeServer
      NomeDatabase_internal = NomeDatabase
      ConnectionTimeOut_internal = ConnectionTimeOut

      'creo la classe delle procedure
      LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

    End If
  End Sub

  Private Sub MailFormAvanzatoSalvaConNome_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    'Internazionalizzo i campi
    GlobalizzaControlli()

    ' Gives the order: selection control, save button, cancel button.
    Dim TabIndex As Integer = 0

    ControlloSelezioneEventoMail.TabIndex = TabIndex : TabIndex += 1
    ButtonSalva.TabIndex = TabIndex : TabIndex += 1
    ButtonAnnulla.TabIndex = TabIndex


  End Sub

  Private Sub GlobalizzaControlli()
    Me.Text = My.Resources.Resources.Salva_come
    ButtonSalva.Text = My.Resources.Resources.Salva
    ButtonAnnulla.Text = My.Resources.Resources.Annulla

  End Sub
#End Region


#Region "Procedure Pubbliche"

  Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, _
  ByRef TipoEventoSelezionato As LanleRix.StoredProcedures.MailTipoEvento, ByRef TipoInvioSelezionato As LanleRix.StoredProcedures.MailTipoInvio, _
  ByRef TipoOggettoSelezionato As LanleRix.StoredProcedures.TipoOggettoChiamata, _
  ByRef SIDOrganizzazioneSelezionato As Guid, ByRef SIDFornitoreSelezionato As Guid, ByRef SIDContrattoSelezionato As Guid) As Boolean


    InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

    ' The ByRef values act as inputs here, so the control opens with the caller's current
    ' selection already set.
    ControlloSelezioneEventoMail.CaricaDatiIniziali(NomeServer, NomeDatabase, ConnectionTimeOut, TipoEventoSelezionato, _
                                                    TipoInvioSelezionato, TipoOggettoSelezionato, SIDOrganizzazioneSelezionato, _
                                                    SIDFornitoreSelezionato, SIDContrattoSelezionato)

    ' Reset before each display so that a reused instance does not return True from an earlier
    ' save.
    ValoreRitorno_internal = False
    Me.ShowDialog()

    'carico i valori ritornati
    TipoEventoSelezionato = ControlloSelezioneEventoMail.TipoEventoSelezionato
    ' These assignments run whether the user saved or cancelled, so after a cancel the arguments
    ' hold whatever was last selected in the control.
    TipoInvioSelezionato = ControlloSelezioneEventoMail.TipoInvioSelezionato
    TipoOggettoSelezionato = ControlloSelezioneEventoMail.TipoOggettoSelezionato
    SIDOrganizzazioneSelezionato = ControlloSelezioneEventoMail.SIDOrganizzazioneSelezionato
    SIDFornitoreSelezionato = ControlloSelezioneEventoMail.SIDFornitoreSelezionato
    SIDContrattoSelezionato = ControlloSelezioneEventoMail.SIDContrattoSelezionato

    ' True only when ButtonSalva_Click confirmed; Cancel or the window's close box leaves False.
    Return ValoreRitorno_internal

  End Function
#End Region

#Region "Eventi Controlli"

  Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click

    Dim RisultatoChiediConferma As DialogResult

    ' Checks the current selection, not the values passed in, against the existing templates.
    If ModuloFunzioni.TemplateMailEsistente(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, ControlloSelezioneEventoMail.TipoEventoSelezionato, _
                                             ControlloSelezioneEventoMail.TipoInvioSelezionato, _
                                             ControlloSelezioneEventoMail.TipoOggettoSelezionato, ControlloSelezioneEventoMail.SIDOrganizzazioneSelezionato, _
                                             ControlloSelezioneEventoMail.SIDFornitoreSelezionato, ControlloSelezioneEventoMail.SIDContrattoSelezionato) Then

      RisultatoChiediConferma = MsgBox(My.Resources.Resources.Il_template_esiste_già & ". " & My.Resources.Resources.Vuoi_sovrascriverlo, _
                                       MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione)
    Else
      ' With no existing template there is nothing to overwrite, so the save is treated as
      ' confirmed.
      RisultatoChiediConferma = DialogResult.Yes
    End If

    ' If the user answers No to the overwrite question, the form stays open so the selection can
    ' be changed.
    If RisultatoChiediConferma = DialogResult.Yes Then
      ValoreRitorno_internal = True
      Me.Close()
    End If

  End Sub

  Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
    ValoreRitorno_internal = False
    Me.Close()
  End Sub


#End Region


End Class
