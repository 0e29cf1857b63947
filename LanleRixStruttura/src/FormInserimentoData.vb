''' <summary>
''' Modal date prompt. The caller gets the date back through ValoreIniziale and learns from the
''' return value whether it was confirmed.
''' </summary>
Public Class FormInserimentoData
    ''' <summary>
    ''' Stays False unless OK is clicked, so closing from the title bar counts as not confirmed.
    ''' </summary>
    Private ValoreRitorno As Boolean = False
    Private DataInserita As Date

    ''' <summary>
    ''' Show dialog modale
    ''' </summary>
    ''' <param name="StringaData">Stringa da mostare nel label</param>
    ''' <param name="ValoreIniziale">Valore iniziale del calendario (qualora fosse un altro giorno)</param>
    Public Function ShowDialogConDati(ByVal StringaData As String, ByVal Formato As DateTimePickerFormat, ByVal StringaFormatoData As String, ByVal StringaFormatoOra As String, ByRef ValoreIniziale As Date) As Boolean
        'Imposto nella label il testo
        Me.LabelData.Text = StringaData
        CalendarioPersonalizzatoData.SetValue(Formato, StringaFormatoData, StringaFormatoOra, ValoreIniziale)
        Me.ValoreRitorno = False
        'Mostro la maschera modale
        ShowDialog()
        'ritorno i dati
        ValoreIniziale = Me.DataInserita
        ' ValoreIniziale is overwritten even when not confirmed, so callers must check this result
        ' before using the date.
        Return Me.ValoreRitorno
    End Function

    Private Sub FormInserimentoData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        Dim IndiceTab As Integer = 0
        'Setto tabindex dei controlli
        Me.CalendarioPersonalizzatoData.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ButtonOK.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ButtonAnnulla.TabIndex = IndiceTab
        'Setto colori della label
        Me.LabelData.BackColor = SystemColors.Control
        ' Focus goes to OK, not to the calendar that holds TabIndex 0.
        Me.ButtonOK.Select()
    End Sub

    ''' <summary>
    ''' Globalizza controlli
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Inserimento_data
        'Traduzione bottoni
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' ButtonOK has no DialogResult, so Close() is required here.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        'Carico il valore della ricerca nella proprietà
        Me.DataInserita = CalendarioPersonalizzatoData.Valore
        'Ho premuto su OK
        Me.ValoreRitorno = True
        'Chiudo il dialog
        Close()
    End Sub

    ''' <summary>
    ''' The caller receives DATA_DUMMY through ValoreIniziale.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        'Resetto il valore precedentemente impostato nelle properties
        Me.DataInserita = FunzioniRentador.DATA_DUMMY
        'Ho premuto su Annulla
        Me.ValoreRitorno = False
        'Tanto la form è chiusa automaticamente perchè la proprietà dialogresult vale cancel
    End Sub
End Class
