''' <summary>
''' Modal choice of supplier type. The result is NESSUNO on cancel or on closing from the title bar.
''' </summary>
Public Class FormSceltaFraFornitoreAcquistoEFornitoreSupporto
    Private ValoreRitorno As TipoFornitore = TipoFornitore.NESSUNO
    ''' <summary>
    ''' Only a placeholder, because ShowDialogConDati overwrites it before the form is shown.
    ''' </summary>
    Private ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix = StoredProcedures.ConfigurazioneLanleRix.STANDARD

    ''' <summary>
    ''' Show dialog modale
    ''' </summary>
    ''' <param name="ConfigurazioneLanleRix">Serve a specificare il tipo di configurazione di lanlerix perchè se l'utnete è un client diventa inutile mostare la possibilità di creazione di un fornitore di supporto</param>
    Public Function ShowDialogConDati(ByVal ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix) As TipoFornitore
        Me.ConfigurazioneLanleRix = ConfigurazioneLanleRix
        ' This must run before ShowDialog. A disabled button raises no Click, so a Cliente
        ' configuration can never get FORNITORE_SUPPORTO back.
        If Me.ConfigurazioneLanleRix = StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
            Me.ButtonSelezionaFornitoreSupporto.Enabled = False
        End If
        'Mostro la maschera modale
        ShowDialog()
        Return Me.ValoreRitorno
    End Function

    ''' <summary>
    ''' The tab order is set here at run time and replaces the designer values 91 to 93.
    ''' </summary>
    Private Sub FormSceltaFraTreTipiDiOggetto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        ' The pink background set in the designer never appears at run time.
        Me.LabelDescrizioneTipoFornitoreDaSelezionare.BackColor = Color.Transparent
        'Setto tabindex dei controlli
        Dim IndiceTab As Integer = 0
        Me.ButtonSelezionaFornitoreAcquisto.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ButtonSelezionaFornitoreSupporto.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ButtonAnnulla.TabIndex = IndiceTab
    End Sub

    ''' <summary>
    ''' Globalizza controlli
    ''' </summary>
    Private Sub GlobalizzaControlli()
        Me.Text = My.Resources.Tipo_di_fornitore
        Me.LabelDescrizioneTipoFornitoreDaSelezionare.Text = My.Resources.Tipo_di_fornitore_da_selezionare
        Me.ButtonSelezionaFornitoreAcquisto.Text = My.Resources.Fornitore_di_acquisto
        Me.ButtonSelezionaFornitoreSupporto.Text = My.Resources.Fornitore_di_supporto
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' The choice buttons have no DialogResult, so Close() is required to end the modal loop.
    ''' </summary>
    Private Sub ButtonSelezionaFornitoreAcquisto_Click(sender As Object, e As EventArgs) Handles ButtonSelezionaFornitoreAcquisto.Click
        'Carico il valore della ricerca nella proprietà
        Me.ValoreRitorno = TipoFornitore.FORNITORE_ACQUISTO
        Close()
    End Sub

    Private Sub ButtonSelezionaFornitoreSupporto_Click(sender As Object, e As EventArgs) Handles ButtonSelezionaFornitoreSupporto.Click
        Me.ValoreRitorno = TipoFornitore.FORNITORE_SUPPORTO
        Close()
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        'Resetto il valore precedentemente impostato nelle properties
        Me.ValoreRitorno = TipoFornitore.NESSUNO
        Close()
        'Tanto la form è chiusa automaticamente perchè la proprietà dialogresult vale cancel
    End Sub
End Class
