''' <summary>
''' Shows a modal dialog prefilled with a pool name and framework version, then reports whether the
''' user confirmed creation and passes back the possibly edited name. The button handlers set the
''' shared result flag before closing, and the load handler applies localized captions and tab
''' order.
''' </summary>
Public Class FormCreaNuovoPoolApplicazioni
    ''' <summary>
    ''' Stays False unless the create button is clicked, so closing the window any other way reports
    ''' a cancellation.
    ''' </summary>
    Private ValoreRitorno As Boolean = False

    Public Function ShowDialogConDati(ByRef StringaNome As String, ByVal StringaVersioneFramework As String) As Boolean
        TextBoxNomePool.Text = StringaNome
        TextBoxVersione.Text = StringaVersioneFramework
        Me.ShowDialog()
        ' StringaNome is overwritten from the text box even after a cancel, so only the returned
        ' flag tells whether to use it.
        StringaNome = TextBoxNomePool.Text
        Return ValoreRitorno
    End Function


    Private Sub FormSceltaPoolDiApplicazioniCreaNuovo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        LabelNomePool.BackColor = Color.Transparent
        LabelVersionePool.BackColor = Color.Transparent
        LabelModalitàPool.BackColor = Color.Transparent
        ' The counter assigns tab indices 0 through 4 in the order listed.
        Dim i As Integer = 0
        TextBoxNomePool.TabIndex = i : i += 1
        TextBoxVersione.TabIndex = i : i += 1
        TextBoxModalità.TabIndex = i : i += 1
        ButtonCreaNuovo.TabIndex = i : i += 1
        ButtonAnnulla.TabIndex = i
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Nuovo_pool_di_applicazioni
        LabelNomePool.Text = My.Resources.Nome_pool
        LabelVersionePool.Text = My.Resources.Versione
        LabelModalitàPool.Text = My.Resources.Modalità
        ButtonCreaNuovo.Text = My.Resources.Crea_nuovo
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = False
        Me.Close()
    End Sub

    Private Sub ButtonCreaNuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCreaNuovo.Click
        ValoreRitorno = True
        Me.Close()
    End Sub

End Class
