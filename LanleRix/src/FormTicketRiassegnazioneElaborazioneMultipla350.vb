' Shows a modal dialog where the user picks a support group for reassignment, then returns the
' chosen group and its two type identifiers. ShowDialogConDati stores the connection settings
' once, and loads and renders the selection control for the organisation with nothing preselected.
' It then blocks in ShowDialog. The button handlers set the result flag before closing the form,
' and the control's change event keeps the select button enabled only while a group is chosen.
Imports LanleRix.Forms

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Public Class FormTicketRiassegnazioneElaborazioneMultipla350

  ''' <summary>
  ''' Result flag that ShowDialogConDati reads once the modal loop ends. Only ButtonSeleziona_Click
  ''' sets it to True.
  ''' </summary>
  Private ValoreRitorno_internal As Boolean = False
  Private SwFinestraInizializzata_internal As Boolean = False
  Private NomeServer_internal As String
  Private NomeDatabase_internal As String
  Private ConnectionTimeOut_internal As Short
  Private LogiXSP_internal As SP

  Public Sub New()
    MyBase.New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub

  Private Sub InizializzaFinestra(ByVal NomeServer As String, _
                                  ByVal NomeDatabase As String, _
                                  ByVal ConnectionTimeOut As Short)

    ' This guard means the connection settings and the SP instance are set up once per form
    ' instance, so later calls on the same form keep the first values.
    If Not SwFinestraInizializzata_internal Then
      SwFinestraInizializzata_internal = True
      NomeServer_internal = NomeServer
      NomeDatabase_internal = NomeDatabase
      ConnectionTimeOut_internal = ConnectionTimeOut
      LogiXSP_internal = New SP(ConnectionTimeOut)
    End If


  End Sub

  Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                    ByVal NomeDatabase As String, _
                                    ByVal ConnectionTimeOut As Short, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByRef SIDTipoGruppoSupporto1Selezionato As Guid, _
                                    ByRef SIDTipoGruppoSupporto2Selezionato As Guid, _
                                    ByRef SIDGruppoSupportoSelezionato As Guid) As Boolean


    InizializzaFinestra(NomeServer, NomeDatabase, ConnectionTimeOut)

    ' The three GUID_NULLO arguments pass no preselected types or group, so the control opens with
    ' no selection.
    ControlloSelezioneGruppoDiSupporto.CaricaDati(TipoConfigurazioneControllo.ENABLED, False, False, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, GUID_NULLO, GUID_NULLO, GUID_NULLO)

    ControlloSelezioneGruppoDiSupporto.Renderizza()

    ' Blocks until a button handler or the window's close box closes the form.
    Me.ShowDialog()

    ' The identifiers are copied out whatever the return value, so callers must check the Boolean
    ' before using them.
    SIDTipoGruppoSupporto1Selezionato = ControlloSelezioneGruppoDiSupporto.SIDTipoGruppoSupporto1Selezionato
    SIDTipoGruppoSupporto2Selezionato = ControlloSelezioneGruppoDiSupporto.SIDTipoGruppoSupporto2Selezionato
    SIDGruppoSupportoSelezionato = ControlloSelezioneGruppoDiSupporto.SIDGruppoSupportoSelezionato



    Return ValoreRitorno_internal

  End Function

  Private Sub FormTicketSelezioneTipoSoluzione_Load(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) Handles Me.Load

    Me.GlobalizzaControlli()

    LabelTipoGruppoSupporto.BackColor = Color.Transparent

    ' The tab order counts up from zero: the selection control, then Seleziona, then Annulla.
    Dim Ordine As Integer = 0

    Me.ControlloSelezioneGruppoDiSupporto.TabIndex = Ordine
    Ordine += 1
    Me.ButtonSeleziona.TabIndex = Ordine
    Ordine += 1
    Me.ButtonAnnulla.TabIndex = Ordine

  End Sub


  Private Sub GlobalizzaControlli()

    Me.Text = My.Resources.Resources.Selezione_gruppo_di_supporto
    LabelTipoGruppoSupporto.Text = My.Resources.Resources.Gruppo_di_supporto
    ButtonSeleziona.Text = My.Resources.Resources.Seleziona
    ButtonAnnulla.Text = My.Resources.Resources.Annulla

  End Sub

  Private Sub ButtonSeleziona_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles ButtonSeleziona.Click

    ValoreRitorno_internal = True

    Me.Close()

  End Sub

  Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

    ValoreRitorno_internal = False

    Me.Close()

  End Sub

  Private Sub ControlloSelezioneGruppoDiSupporto_Load(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) Handles ControlloSelezioneGruppoDiSupporto.Load

  End Sub

  Private Sub ControlloSelezioneGruppoDiSupporto_ValoriModificati() Handles ControlloSelezioneGruppoDiSupporto.ValoriModificati

    ' GUID_NULLO means no group is chosen. Re-evaluating on every change keeps the user from
    ' confirming without a group.
    If ControlloSelezioneGruppoDiSupporto.SIDGruppoSupportoSelezionato = GUID_NULLO Then
      Me.ButtonSeleziona.Enabled = False
    Else
      Me.ButtonSeleziona.Enabled = True
    End If

  End Sub

End Class
