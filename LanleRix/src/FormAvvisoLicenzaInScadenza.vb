' Warns that a database licence is close to expiry or already expired, and returns how the caller
' should handle future warnings. ShowDialogConDati fills the warning and date labels before the
' form is shown. Load sets the fixed localized texts and the tab order. The OK handler turns the
' selected option into an integer result: 0 means keep warning, Integer.MaxValue means never
' remind again, and any other value is the number of days taken from NumericUpDownGiorni.
Imports LanleRix.ModuliComuni.ModuliComuni

Public Class FormAvvisoLicenzaInScadenza
    Private ValoreRitorno_internal As Integer = 0
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""

    ''' <summary>
    ''' The labels are filled before ShowDialog, because Load only sets the static texts. Both
    ''' messages identify the database as [server\database].
    ''' </summary>
    Public Function ShowDialogConDati(NomeServer As String, NomeDatabase As String, DataScadenzaLicenza As Date, FormatoDataLungo As String) As Integer
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase

        ' Today() is midnight of the current day. An expiry date equal to today therefore takes
        ' the expired branch with red text. A date later than today, even by a few hours, counts
        ' as not yet expired.
        If DataScadenzaLicenza > Today() Then
            LabelTestoAvviso.Text = My.Resources.Resources.La_licenza_del_database & " [" & NomeServer_internal & "\" & NomeDatabase_internal & "] " & My.Resources.Resources.è_prossima_alla_scadenza
            LabelDataScadenza.Text = My.Resources.Resources.Scadenza_della_licenza & ": " & Format(DataScadenzaLicenza, FormatoDataLungo)
            LabelDataScadenza.ForeColor = Color.Black
        Else
            LabelTestoAvviso.Text = My.Resources.Resources.La_licenza_del_database & " [" & NomeServer_internal & "\" & NomeDatabase_internal & "] " & My.Resources.Resources.è_scaduta
            LabelDataScadenza.Text = My.Resources.Resources.La_licenza_è_scaduta & ". " & My.Resources.Resources.Scadenza_della_licenza & ": " & Format(DataScadenzaLicenza, FormatoDataLungo)
            LabelDataScadenza.ForeColor = Color.Red
        End If
        ShowDialog()
        Return ValoreRitorno_internal
    End Function

    Private Sub FormAvvisoLicenzaInScadenza_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim IndiceTabIndex As Integer = 0

        GlobalizzaControlli()
        LabelGiorni.BackColor = Color.Transparent

        RadioButtonContinuaAVisualizzare.TabIndex = IndiceTabIndex
        IndiceTabIndex += 1
        RadioButtonRicordameloFra.TabIndex = IndiceTabIndex
        IndiceTabIndex += 1
        RadioButtonNonRicordarmeloPiù.TabIndex = IndiceTabIndex
        IndiceTabIndex += 1
        ButtonOK.TabIndex = IndiceTabIndex
        IndiceTabIndex += 1
        ButtonAnnulla.TabIndex = IndiceTabIndex

    End Sub

    Sub GlobalizzaControlli()
        Text = My.Resources.Resources.Avviso_di_licenza_in_scadenza
        RadioButtonContinuaAVisualizzare.Text = My.Resources.Resources.Continua_a_visualizzare_questo_avviso
        RadioButtonRicordameloFra.Text = My.Resources.Resources.Ricordamelo_fra
        LabelGiorni.Text = My.Resources.Resources.giorni
        RadioButtonNonRicordarmeloPiù.Text = My.Resources.Resources.Non_ricordarmelo_più
        ButtonOK.Text = My.Resources.Resources.OK
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        ' Cancel gives the same result as "keep warning". Closing with the window's close box
        ' leaves the stored value, which starts at 0.
        ValoreRitorno_internal = 0
        Close()
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        If RadioButtonContinuaAVisualizzare.Checked Then
            ValoreRitorno_internal = 0
        Else
            ' Integer.MaxValue serves as the "never remind" marker, distinct from any day count
            ' the numeric box can give.
            If RadioButtonNonRicordarmeloPiù.Checked Then
                ValoreRitorno_internal = Integer.MaxValue
            Else
                ' Used whenever neither of the other two radio buttons is checked. CInt rounds the
                ' Decimal value, so a whole-number spinner value such as 7 returns 7.
                ValoreRitorno_internal = CInt(NumericUpDownGiorni.Value)
            End If
        End If
        Close()
    End Sub

End Class
