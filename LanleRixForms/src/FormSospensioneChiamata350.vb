''' <summary>
''' Modal dialog that suspends a call, or changes an existing suspension, by handing loading and
''' saving to the embedded ControlloSospensione350 control. The caller passes connection settings
''' and the call key to ShowDialogConDati, which stores them in fields and forwards them to the
''' control's CaricaDati. Whether that load succeeds decides if the suspend button is shown, and
''' SwChiamataSospesa chooses its caption. The function returns True only when SPChiamataSospendi
''' succeeded before the form closed.
''' </summary>
Public Class FormSospensioneChiamata350

    ''' <summary>
    ''' Connection settings stored by ShowDialogConDati and passed unchanged to CaricaDati.
    ''' </summary>
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private SIDOrganizzazione As Guid

    ''' <summary>
    ''' Key of the call to suspend: call type, reference year and call number.
    ''' </summary>
    Private SIDTipoChiamata As Guid
    Private AnnoRiferimento As Short
    Private NumeroChiamata As Integer
    Private LoginOperatoreSospensione As String
    Private DataSospensione As Date
    Private SIDSospensione As Guid
    Private DescrizioneSospensione As String

    ''' <summary>
    ''' Starts True, so closing the form any way other than a successful suspension makes
    ''' ShowDialogConDati return False.
    ''' </summary>
    Private PremutoAnnulla As Boolean = True
    ''' <summary>
    ''' Visualizza in finestra modale
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                               ByVal NomeDataBase As String, _
                               ByVal ConnectionTimeOut As Short, _
                               ByVal SIDOrganizzazione As Guid, _
                               ByVal SIDTipoChiamata As Guid, _
                               ByVal AnnoRiferimento As Short, _
                               ByVal NumeroChiamata As Integer) As Boolean

        '-------------------------------------------------
        Me.NomeServer = NomeServer
        Me.NomeDataBase = NomeDataBase
        Me.ConnectionTimeOut = ConnectionTimeOut
        Me.SIDOrganizzazione = SIDOrganizzazione
        '-------------------------------------------------
        Me.SIDTipoChiamata = SIDTipoChiamata
        Me.AnnoRiferimento = AnnoRiferimento
        Me.NumeroChiamata = NumeroChiamata
        '-------------------------------------------------
        If ControlloSospensione350.CaricaDati(Me.NomeServer, _
                                        Me.NomeDataBase, _
                                        Me.ConnectionTimeOut, _
                                        Me.SIDOrganizzazione, _
                                        Me.SIDTipoChiamata, _
                                        Me.AnnoRiferimento, _
                                        Me.NumeroChiamata) Then
            ButtonSospendi.Enabled = True
            ' An already suspended call gets the Modifica caption; otherwise the caption is
            ' Sospendi.
            If ControlloSospensione350.SwChiamataSospesa Then
                ButtonSospendi.Text = My.Resources.Modifica
            Else
                ButtonSospendi.Text = My.Resources.Sospendi
            End If
        Else
            ButtonSospendi.Visible = False
        End If
        '-------------------------------------------------
        Me.ShowDialog()
        Return Not PremutoAnnulla
        '-------------------------------------------------

    End Function
    Private Sub ButtonSospendi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSospendi.Click
        ' On failure the form stays open and PremutoAnnulla stays True, so the user can retry or
        ' cancel.
        If ControlloSospensione350.SPChiamataSospendi() Then
            PremutoAnnulla = False
            Me.Close()
        End If
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim HelpFile As New LanleRix.StoredProcedures.Help35
        Dim ModuliLanleRix As New LanleRix.ModuliComuni.ModuliComuni(30)
        ModuliLanleRix.ShowHelp(Me, HelpFile.HelpFile, CStr(HelpNavigator.Topic), HelpFile.TPHelpDeskTicketSospensione)

    End Sub
    Private Sub FormSospensioneChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Localizzazione etichette
        GlobalizzaControlli()

        ' Fixes the tab order to Help, then Sospendi, then Annulla.
        Dim TabIndex As Integer = 0

        ButtonHelp.TabIndex = TabIndex
        TabIndex += 1
        ButtonSospendi.TabIndex = TabIndex
        TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex

    End Sub
    Sub GlobalizzaControlli()
        ' Only the title and Annulla are localized here, because the Sospendi caption depends on
        ' the loaded suspension state.
        Me.Text = My.Resources.Sospensione_ticket
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ControlloSospensione350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloSospensione350.Load

    End Sub

    ''' <summary>
    ''' Re-enables suspension whenever the control reports edited values.
    ''' </summary>
    Private Sub ControlloSospensione350_ValoriModificati() Handles ControlloSospensione350.ValoriModificati
        ButtonSospendi.Enabled = True

    End Sub
End Class
