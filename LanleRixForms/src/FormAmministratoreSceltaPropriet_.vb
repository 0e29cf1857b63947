''' <summary>
''' Modal dialog that asks whether an object defined both at organisation level and locally should
''' show its global or local properties, and returns the choice. ShowDialogConDati opens the form
''' modally. On load, the texts are filled from resources and the tab order is set. Each button
''' click stores its choice in the private field and closes the form, after which ShowDialogConDati
''' returns that field.
''' </summary>
Public Class FormAmministratoreSceltaProprietà

#Region " Proprietà "

    ''' <summary>
    ''' Set only by the two button handlers; if the dialog is closed any other way, it keeps its
    ''' previous value, the enum default on a fresh form.
    ''' </summary>
    Private ValoreRitorno_internal As TipoProprietàDaVisualizzare

#End Region

#Region " Dichiarazioni delle funzioni che permettono di inizializzare la maschera "

    Function ShowDialogConDati() As TipoProprietàDaVisualizzare

        Me.ShowDialog()
        ' This runs only after the modal ShowDialog returns, so any button choice has already been
        ' stored.
        Return Me.ValoreRitorno_internal

    End Function

#End Region

#Region " LOAD "

    Private Sub FormAmministratoreSceltaProprietà_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Globalizzazione maschera
        Me.GlobalizzaControlli()

        'Pezze colore
        Me.LabelDomanda.BackColor = System.Drawing.Color.Transparent

        'Indica l'ordine in cui i controlli ricevono il focus quando l'utente preme Tab.
        Dim TabIndice As Integer = 0

        Me.ButtonProprietàGlobali.TabIndex = TabIndice : TabIndice += 1
        Me.ButtonProprietàLocali.TabIndex = TabIndice

    End Sub

    Sub GlobalizzaControlli()

        'Titolo della Form
        Me.Text = My.Resources.Proprietà_dell_oggetto

        Me.LabelDomanda.Text = My.Resources.Questo_oggetto_è_definito_sia_a_livello_di_organizzazione_che_a_livello_locale & ". " & _
                               My.Resources.Seleziona_il_tipo_di_proprietà_da_mostrare & "."

        Me.ButtonProprietàGlobali.Text = My.Resources.Mostra_le_proprietà_globali
        Me.ButtonProprietàLocali.Text = My.Resources.Mostra_le_proprietà_locali

    End Sub

#End Region

#Region " Tasti funzionali "

    Private Sub ButtonProprietàGlobali_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonProprietàGlobali.Click

        Me.ValoreRitorno_internal = TipoProprietàDaVisualizzare.PROPRIETA_GLOBALI

        Me.Close()

    End Sub

    Private Sub ButtonProprietàLocali_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonProprietàLocali.Click

        Me.ValoreRitorno_internal = TipoProprietàDaVisualizzare.PROPRIETA_LOCALI

        Me.Close()

    End Sub

#End Region

End Class
