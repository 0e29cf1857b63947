' Shows a modal dialog that lets the user pick one suspension type for an organisation and returns
' it through a ByRef argument. ShowDialogConDati sets up the connection settings once, and loads
' and renders the selection control with nothing preselected. It then clears the result flag and
' blocks in ShowDialog. The two button handlers set the flag and close the form, after which the
' selected identifier is read from the control.
Imports LanleRix.Forms

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Public Class FormTicketSelezioneTipoSospensioneElaborazioneMultipla350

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

    ' Runs once per form instance, so later calls keep the first server, database and timeout.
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
                                    ByRef SIDSospensioneSelezionato As Guid) As Boolean


    InizializzaFinestra(NomeServer, NomeDatabase, ConnectionTimeOut)

    ' Passing GUID_NULLO means no suspension type is preselected.
    ControlloSelezioneTipoSospensione.CaricaDati(TipoConfigurazioneControllo.ENABLED, False, False, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, GUID_NULLO)

    ControlloSelezioneTipoSospensione.Renderizza()

    ' Resetting the flag here means that a form shown again, or closed with the window's close
    ' box, reports False unless Seleziona is clicked during this showing.
    ValoreRitorno_internal = False
    Me.ShowDialog()

    ' The identifier is copied even on cancel, so only the Boolean result says whether it is a
    ' confirmed choice.
    SIDSospensioneSelezionato = ControlloSelezioneTipoSospensione.SIDSospensioneSelezionato

    Return ValoreRitorno_internal

  End Function

  Private Sub FormTicketSelezioneTipoSoluzione_Load(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) Handles Me.Load

    Me.GlobalizzaControlli()

    LabelTipoSospensione.BackColor = Color.Transparent

    ' The tab order is: selection control 0, Seleziona 1, Annulla 2.
    Dim Ordine As Integer = 0

    Me.ControlloSelezioneTipoSospensione.TabIndex = Ordine
    Ordine += 1
    Me.ButtonSeleziona.TabIndex = Ordine
    Ordine += 1
    Me.ButtonAnnulla.TabIndex = Ordine

  End Sub


  Private Sub GlobalizzaControlli()

    Me.Text = My.Resources.Resources.Selezione_tipo_di_sospensione
    LabelTipoSospensione.Text = My.Resources.Resources.Tipo_di_sospensione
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

End Class
