Option Strict On
Option Explicit On

Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.Parametri

''' <summary>
''' Dialog that assigns a call through the AssegnaChiamata350 control and keeps its window size in
''' the registry between sessions.
''' </summary>
Public Class FormAssegnazioneChiamata350

  Private SwControlloInizializzato_internal As Boolean = False
  Private NomeServer_internal As String
  Private NomeDataBase_internal As String
  Private ConnectionTimeOut_internal As Short
  Private SIDOrganizzazione_internal As Guid
  Private SIDOperatoreAssegnato As Guid
  Private AnnoRiferimento_internal As Short
  Private NumeroChiamata_internal As Integer
  Private SIDOperatore_internal As Guid
  Private DescrizioneOperatore_internal As String
  Private LoginOperatore_internal As String
  Private PremutoAnnulla_internal As Boolean = False
  Private SIDGruppoSupportoAssegnato_internal As Guid
  Private LogiXSP_internal As SP
  Private ChiaviRegistro_internal As ChiaviRegistro

  ''' <summary>
  ''' The body runs once per instance. Later calls keep the server, database and timeout of the
  ''' first call, and the saved window size is applied only then.
  ''' </summary>
  Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer)

    If Not SwControlloInizializzato_internal Then
      SwControlloInizializzato_internal = True
      NomeServer_internal = NomeServer
      NomeDataBase_internal = NomeDatabase
      ConnectionTimeOut_internal = ConnectionTimeOut
      SIDOrganizzazione_internal = SIDOrganizzazione
      AnnoRiferimento_internal = AnnoRiferimento
      NumeroChiamata_internal = NumeroChiamata
      LogiXSP_internal = New SP(ConnectionTimeOut_internal)
      ChiaviRegistro_internal = New ChiaviRegistro
      Width = ChiaviRegistro_internal.FinestraAssegnaChiamata_Width
      Height = ChiaviRegistro_internal.FinestraAssegnaChiamata_Height
    End If


  End Sub


  ''' <summary>
  ''' Visualizza la form come dialog inizializzando il controllo di assegnazione della chiamata
  ''' </summary>
  ''' <param name="NomeServer">Nome del server su cui risiede il database</param>
  ''' <param name="NomeDataBase">Nome del database su cui operare</param>
  ''' <param name="ConnectionTimeOut">Timeout nelle connessioni con il server</param>
  ''' <param name="SIDOrganizzazione">Codice univoco associato all'Organizzazione</param>
  ''' <param name="SIDTipoChiamata">Codice univoco del tipo di chiamata</param>
  ''' <param name="AnnoRiferimento">Anno di riferimento</param>
  ''' <param name="NumeroChiamata">Numero progressivo della chiamata</param>
  ''' <returns>True se l'azione è avvenuta ed è stats assegnati una chiamata, False se l'azione è stata annullata</returns>
  Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Boolean

    InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
    ' Server, database and timeout come from the stored fields, while the year and the number come
    ' straight from the parameters.
    ControlloAssegnazione.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
    ' Must follow CaricaDati, since the status comes from the loaded call. Statuses not listed
    ' leave the caption unchanged.
    Select Case ControlloAssegnazione.StatusChiamata
      Case StatusChiamata.APERTA, StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE, StatusChiamata.APERTA_APPROVATA                      'Assegnazione chiamata sotto gestione utenze o gruppi
        ButtonAssegna.Text = My.Resources.Assegna

      Case StatusChiamata.APERTA_ASSEGNATA, StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA, StatusChiamata.APERTA_APPROVATA_ASSEGNATA
        ButtonAssegna.Text = My.Resources.Riassegna

      Case StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_ASSEGNATA_SOSPESA, StatusChiamata.APERTA_SOSPESA_AMMINISTRATIVAMENTE       'Assegnazione chiamata sotto gestione processi scaduti
        ButtonAssegna.Text = My.Resources.Assegna
    End Select

    PremutoAnnulla_internal = True
    ShowDialog()
    ' True only when the control raised AssegnazioneAvvenuta: the flag is set before showing, so
    ' Annulla, Esc and the close box all give False.
    Return Not PremutoAnnulla_internal

  End Function

  ''' <summary>
  ''' The dialog does not close here. It closes only when the control raises AssegnazioneAvvenuta.
  ''' </summary>
  Private Sub ButtonAssegna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAssegna.Click
    ControlloAssegnazione.SPChiamataAssegna()
  End Sub


  ''' <summary>
  ''' Relies on ChiaviRegistro_internal, which only InizializzaControllo sets, so the form must be
  ''' opened through ShowDialogConDati.
  ''' </summary>
  Private Sub FormAssegnazioneChiamata350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ChiaviRegistro_internal.FinestraAssegnaChiamata_Width = Width
    ChiaviRegistro_internal.FinestraAssegnaChiamata_Height = Height
  End Sub

  Private Sub FormAssegnazioneChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    GlobalizzaControlli()

    ' Tab order is Help, Assegna, Annulla, numbered from 0.
    Dim TabIndex As Integer = 0

    ButtonHelp.TabIndex = TabIndex
    TabIndex += 1

    ButtonAssegna.TabIndex = TabIndex
    TabIndex += 1

    ButtonAnnulla.TabIndex = TabIndex

  End Sub

  Public Sub GlobalizzaControlli()

    Text = My.Resources.Assegnazione_chiamata
    ' Load runs after ShowDialogConDati chose the caption: a reassignment keeps its Riassegna.
    If ButtonAssegna.Text <> My.Resources.Riassegna Then
      ButtonAssegna.Text = My.Resources.Assegna
    End If
    ButtonAnnulla.Text = My.Resources.Annulla

  End Sub

  Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    Dim Help35 As New Help35
    Dim Moduli As New ModuliComuni.ModuliComuni(30)
    Moduli.ShowHelp(Me, Help35.HelpFile, CStr(HelpNavigator.Topic), Help35.TPHelpDeskTicketAssegnazione)
  End Sub

  Private Sub ControlloAssegnazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloAssegnazione.Load

  End Sub


  ''' <summary>
  ''' Clears the cancel flag so that ShowDialogConDati reports success.
  ''' </summary>
  Private Sub OggettoAssegnazione_AssegnazioneAvvenuta() Handles ControlloAssegnazione.AssegnazioneAvvenuta
    PremutoAnnulla_internal = False
    Close()
  End Sub

  Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
    PremutoAnnulla_internal = True
    Close()
  End Sub

End Class
