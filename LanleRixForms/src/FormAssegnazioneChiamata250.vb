' Modal dialog that assigns a call through the embedded ControlloAssegnazione control.
' ShowDialogConDati stores the connection data and call keys, has the control load the call, then
' shows the form and reports whether an assignment happened. PremutoAnnulla is set True before
' showing. It is cleared only when SPChiamataAssegna succeeds or the control raises
' AssegnazioneAvvenuta, so any other way of closing counts as a cancel. The Assegna button's
' caption follows the control's ChiamataAssegnata state through ValoriModificati.
Imports LanleRix.ModuliComuni

Partial Public Class FormAssegnazioneChiamata250

#Region "Variables"

    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConnectionTimeOut As Short
    Dim VersioneDataBase As System.Version
    Dim SIDOrganizzazione As Guid
    Dim SIDOperatoreAssegnato As Guid
    Dim AnnoRiferimento As Integer
    Dim NumeroChiamata As Long
    Dim SIDOperatore As Guid
    Dim DescrizioneOperatore As String
    Dim LoginOperatore As String
    Dim PremutoAnnulla As Boolean = False
    Dim SIDGruppoSupportoAssegnato As Guid
    Dim Icone As New LanleRix.IconeHardware.Icone

#End Region

    ''' <summary>
    ''' Returns True only if the call was assigned while the dialog was open. Anno and Chiamata are
    ''' widened into the Integer and Long fields.
    ''' </summary>
    Public Function ShowDialogConDati(Server As String,
                                      DataBase As String,
                                      VersioneDB As System.Version,
                                      ConnTimeOut As Int16,
                                      Organizzazione As Guid,
                                      Anno As Short,
                                      Chiamata As Integer) As Boolean

        Me.NomeServer = Server
        Me.NomeDataBase = DataBase
        Me.ConnectionTimeOut = ConnTimeOut
        Me.VersioneDataBase = VersioneDB
        Me.SIDOrganizzazione = Organizzazione
        Me.AnnoRiferimento = Anno
        Me.NumeroChiamata = Chiamata

        ' The control loads the call before ShowDialog, so its values are in place when the form
        ' appears.
        Me.ControlloAssegnazione.CaricaDati(Me.NomeServer,
                                             DataBase,
                                             Me.ConnectionTimeOut,
                                             Me.VersioneDataBase,
                                             Me.SIDOrganizzazione,
                                             Me.AnnoRiferimento,
                                             Me.NumeroChiamata)

        PremutoAnnulla = True
        Me.ShowDialog()

        Return Not (PremutoAnnulla)

    End Function

    ''' <summary>
    ''' Assegna la chiamata.
    ''' </summary>
    Private Sub ButtonAssegna_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAssegna.Click
        Dim SwEsito As Boolean

        ' If SPChiamataAssegna returns False the form stays open, and closing it later still
        ' returns a cancel.
        SwEsito = Me.ControlloAssegnazione.SPChiamataAssegna()

        If SwEsito Then 'Ha assegnato con successo.

            PremutoAnnulla = False
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' An assignment completed inside the control closes the form with the same success result as
    ''' the button.
    ''' </summary>
    Private Sub OggettoAssegnazione_AssegnazioneAvvenuta() Handles ControlloAssegnazione.AssegnazioneAvvenuta

        PremutoAnnulla = False
        Me.Close()

    End Sub

    Private Sub FormAssegnazioneChiamata_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim ContaTabIndex As Int32

        Me.GlobalizzaControlli()

        'TabIndex
        ContaTabIndex = 0
        ' Tab order runs Help 0, Assegna 1, Annulla 2.
        Me.ButtonHelp.TabIndex = ContaTabIndex
        ContaTabIndex = ContaTabIndex + 1
        Me.ButtonAssegna.TabIndex = ContaTabIndex
        ContaTabIndex = ContaTabIndex + 1
        Me.ButtonAnnulla.TabIndex = ContaTabIndex

    End Sub

    ''' <summary>
    ''' ButtonAssegna's text is left to ControlloAssegnazione_ValoriModificati, which chooses
    ''' between the Assegna and Riassegna resources.
    ''' </summary>
    Sub GlobalizzaControlli()

        Me.Text = My.Resources.Assegnazione_chiamata
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Dim MiaStoredProcedures As New LanleRix.StoredProcedures.Help35

        Dim MiaLibreria As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(CShort(30))
        ' Opens the help file at the TPHelpDeskTicketAssegnazione topic, with this form as owner.
        MiaLibreria.ShowHelp(Me, MiaStoredProcedures.HelpFile, HelpNavigator.Topic, MiaStoredProcedures.TPHelpDeskTicketAssegnazione)

    End Sub

    Private Sub ControlloAssegnazione_Load(sender As Object, e As EventArgs) Handles ControlloAssegnazione.Load

    End Sub

    Private Sub ControlloAssegnazione_ValoriModificati() Handles ControlloAssegnazione.ValoriModificati

        ' A call the control reports as already assigned shows Riassegna; otherwise the button
        ' shows Assegna.
        If ControlloAssegnazione.ChiamataAssegnata Then

            Me.ButtonAssegna.Text = My.Resources.Riassegna

        Else

            Me.ButtonAssegna.Text = My.Resources.Assegna

        End If

    End Sub

End Class
