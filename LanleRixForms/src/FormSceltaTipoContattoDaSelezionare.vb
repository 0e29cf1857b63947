''' <summary>
''' Modal picker that asks whether a call contact is a workstation or an alternative contact and
''' returns the choice as a TipoContattoChiamata value. ShowDialogConDati resets the stored result
''' to NESSUNO and shows the form modally. Each button handler stores its value and closes the form,
''' and the stored value is then returned.
''' </summary>
Public Class FormSceltaTipoContattoDaSelezionare


    Dim ValoreRitorno_internal As LanleRix.StoredProcedures.TipoContattoChiamata

    Public Overloads Function ShowDialogConDati() As StoredProcedures.TipoContattoChiamata

        ' Resetting before showing means that closing the window without pressing a button returns
        ' NESSUNO rather than a choice left from an earlier showing.
        ValoreRitorno_internal = StoredProcedures.TipoContattoChiamata.NESSUNO
        Me.ShowDialog()
        Return ValoreRitorno_internal

    End Function

    Private Sub FormSceltaTipoOggettoDaSelezionare_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        LabelDescrizioneTipoContattoDaSelezionare.BackColor = Color.Transparent
        ' Sets the tab order: Postazione first, then the alternative contact, then Annulla.
        Dim i As Integer = 0
        Me.ButtonSelezionaPostazione.TabIndex = i
        i = i + 1
        Me.ButtonSelezionaContattoAlternativo.TabIndex = i
        i = i + 1
        Me.ButtonAnnulla.TabIndex = i
    End Sub


    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Seleziona_un_tipo_di_contatto
        Me.LabelDescrizioneTipoContattoDaSelezionare.Text = My.Resources.Tipo_di_contatto_da_selezionare
        Me.ButtonSelezionaPostazione.Text = My.Resources.Postazione
        Me.ButtonSelezionaContattoAlternativo.Text = My.Resources.Contatto_alternativo
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonSelezionaPostazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelezionaPostazione.Click
        ValoreRitorno_internal = StoredProcedures.TipoContattoChiamata.Postazione
        Me.Close()
    End Sub


    Private Sub ButtonSelezionaContattoAlternativo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelezionaContattoAlternativo.Click
        ValoreRitorno_internal = StoredProcedures.TipoContattoChiamata.CONTATTO_ALTERNATIVO
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Cancel gives the same NESSUNO result as closing the window without choosing.
        ValoreRitorno_internal = StoredProcedures.TipoContattoChiamata.NESSUNO
        Me.Close()

    End Sub

End Class
