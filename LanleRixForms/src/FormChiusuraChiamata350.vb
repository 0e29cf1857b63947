' Shows a modal dialog in which the user closes a call through the ControlloChiudiChiamata
' control. ShowDialogConDati stores the connection and call keys, has the control load the call,
' and sets the Chiudi button's caption and state from whether the call is already closed. It then
' blocks on ShowDialog and returns True only after SPChiamataChiudi succeeds. While the dialog is
' open, the control's ValoriModificati event flags unsaved edits and re-evaluates the button, and
' FormClosing asks for confirmation while that flag is set.
Option Strict On
Option Explicit On

Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.Parametri

Public Class FormChiusuraChiamata350

  Private SwValoriModificati_internal As Boolean = False
  Private FormatoDataOraLunga_internal As String
  Private NomeServer_internal As String
  Private NomeDataBase_internal As String
  Private ConnectionTimeOut_internal As Short
  Private VersioneDataBase_internal As Version
  Private SIDOrganizzazione_internal As Guid
  Private SIDTipoChiamata_internal As Guid
  Private AnnoRiferimento_internal As Integer
  Private NumeroChiamata_internal As Long
  Private LoginOperatoreChiusura_internal As String
  Private DataChiusura_internal As Date
  Private SIDRiparazione_internal As Guid
  Private DescrizioneRiparazione_internal As String
  Private NoteRiparazione_internal As String
  ''' <summary>
  ''' Starts True so that any way of leaving the dialog returns False unless ButtonChiudi_Click
  ''' clears it after a successful close.
  ''' </summary>
  Private PremutoAnnulla_internal As Boolean = True


  ''' <summary>
  ''' Visualizza la form come dialog inizializzando il controllo delle problematiche
  ''' </summary>
  ''' <param name="NomeServer">Nome del server su cui risiede il database</param>
  ''' <param name="NomeDataBase">Nome del database su cui operare</param>
  ''' <param name="ConnectionTimeOut">Timeout nelle connessioni con il server</param>
  ''' <param name="SIDOrganizzazione">Codice univoco del Cliente cui appartiene la chiamata</param>
  ''' <param name="SIDTipoChiamata">Codice univoco del tipo di chiamata</param>
  ''' <param name="AnnoRiferimento">Anno di riferimento chiamata</param>
  ''' <param name="NumeroChiamata">Numero progressivo della chiamata</param>
  Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Boolean

    NomeServer_internal = NomeServer
    NomeDataBase_internal = NomeDataBase
    ConnectionTimeOut_internal = ConnectionTimeOut
    SIDOrganizzazione_internal = SIDOrganizzazione
    SIDTipoChiamata_internal = SIDTipoChiamata
    AnnoRiferimento_internal = AnnoRiferimento
    NumeroChiamata_internal = NumeroChiamata

    ' The fields are wider than the parameters, so CShort and CInt only narrow back values that
    ' came in as Short and Integer and cannot overflow.
    ControlloChiudiChiamata.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, CShort(AnnoRiferimento_internal), CInt(NumeroChiamata_internal))

    ' An already closed call shows Modifica, disabled, until ValoriModificati enables it once all
    ' three solution types are set.
    If ControlloChiudiChiamata.SwChiamataChiusa = True Then
      ButtonChiudi.Text = My.Resources.Modifica
      ButtonChiudi.Enabled = False
    Else
      ButtonChiudi.Text = My.Resources.Chiudi
      ButtonChiudi.Enabled = True
    End If

    ShowDialog()

    Return Not PremutoAnnulla_internal

  End Function

  Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click

    ' On False nothing changes and the dialog stays open with its edits. On success the edit flag
    ' is cleared before Close so that FormClosing does not ask about discarding changes that were
    ' just saved.
    If ControlloChiudiChiamata.SPChiamataChiudi() Then
      PremutoAnnulla_internal = False
      SwValoriModificati_internal = False
      Close()
    End If

  End Sub

  Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

  End Sub

  Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    Dim Help35 As New Help35
    Dim Moduli As New ModuliComuni.ModuliComuni(30)
    Moduli.ShowHelp(Me, Help35.HelpFile, CStr(HelpNavigator.Topic), Help35.TPHelpDeskTicketChiusura)
  End Sub

  Private Sub FormChiusuraChiamata350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    ' Answering No sets e.Cancel, which keeps the dialog open with the edits intact.
    If SwValoriModificati_internal Then
      If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
        e.Cancel = False
      Else
        e.Cancel = True
      End If
    Else
      e.Cancel = False
    End If

  End Sub

  Private Sub FormChiusuraChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    GlobalizzaControlli()

    ' Gives the tab order Help 0, Chiudi 1, Annulla 2.
    Dim TabIndex As Integer = 0

    ButtonHelp.TabIndex = TabIndex
    TabIndex += 1

    ButtonChiudi.TabIndex = TabIndex
    TabIndex += 1

    ButtonAnnulla.TabIndex = TabIndex

  End Sub

  Public Sub GlobalizzaControlli()

    ' ButtonChiudi's caption is not set here, because ShowDialogConDati has already chosen Chiudi
    ' or Modifica before ShowDialog raises Load.
    Text = My.Resources.Chiusura_chiamata
    ButtonAnnulla.Text = My.Resources.Annulla

  End Sub

  Private Sub ControlloChiudiChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloChiudiChiamata.Load

  End Sub

  Private Sub ControlloChiudiChiamata_ValoriModificati() Handles ControlloChiudiChiamata.ValoriModificati
    SwValoriModificati_internal = True
    ' The button is enabled only when none of the three solution types equals GUID_NULLO. For
    ' example, if SIDTipoSoluzione3 is still GUID_NULLO, the button is disabled even though the
    ' other two are set.
    If ControlloChiudiChiamata.SIDTipoSoluzione1 <> GUID_NULLO And ControlloChiudiChiamata.SIDTipoSoluzione2 <> GUID_NULLO And ControlloChiudiChiamata.SIDTipoSoluzione3 <> GUID_NULLO Then
      ButtonChiudi.Enabled = True
    Else
      ButtonChiudi.Enabled = False
    End If
  End Sub

End Class
