' Displays a modal info dialog about an OpenConnector: manufacturer, site link, minimum database
' version and minimum LanleRix configuration. ShowDialogConDati is the entry point. It stores the
' connector in a field, fills the value labels, then opens the form. Load then sets the localized
' captions, and the link handler reads the stored connector when clicked.
Imports LanleRix.StoredProcedures

Public Class FormInfoConnettore

    ''' <summary>
    ''' Runs inside ShowDialog, after ShowDialogConDati has filled the value labels. It only sets
    ''' captions and transparent backgrounds, so it does not overwrite that data.
    ''' </summary>
    Private Sub FormInfoConnettore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        LabelDescrizioneManufacturer.BackColor = Color.Transparent
        LabelManufacturer.BackColor = Color.Transparent
        LabelDescrizioneManufacturerSite.BackColor = Color.Transparent
        LabelDescrizioneMinimumDBVersion.BackColor = Color.Transparent
        LabelDescrizioneMinimumDBConfiguration.BackColor = Color.Transparent
        LabelMinimumDBVersion.BackColor = Color.Transparent
        LabelMinimumDBConfiguration.BackColor = Color.Transparent


    End Sub

    ''' <summary>
    ''' Set by ShowDialogConDati and read later by the link click handler, so it stays Nothing if
    ''' the form is opened by a plain ShowDialog.
    ''' </summary>
    Private ConnettoreOpen_internal As OpenConnector

    Public Sub ShowDialogConDati(ByVal ConnettoreOpen As OpenConnector)
        Dim testoConfigurazione As String = ""

        ConnettoreOpen_internal = ConnettoreOpen

        LabelManufacturer.Text = ConnettoreOpen_internal.Manufacturer
        LinkLabelManufacturerSite.Text = ConnettoreOpen_internal.ManufacturerSiteShowAs

        ' Small Business gets no suffix, while Standard and Enterprise append the lowercased
        ' mandatory or recommended resource text. For example, Enterprise with the flag False
        ' gives "LanleRix Enterprise Edition (" plus Consigliata lowercased plus ")". A value
        ' matching no case leaves the label empty.
        Select Case ConnettoreOpen_internal.MinimumDBConfiguration
            Case ConfigurazioneLanleRix.SMALLBUSINESS
                testoConfigurazione = "LanleRix Small Business Edition"
            Case ConfigurazioneLanleRix.STANDARD
                testoConfigurazione = "LanleRix Standard Edition"

                If ConnettoreOpen_internal.MinimumDBConfigurationIsMandatory Then
                    testoConfigurazione &= " (" & My.Resources.Obbligatoria.ToLower & ")"
                Else
                    testoConfigurazione &= " (" & My.Resources.Consigliata.ToLower & ")"
                End If
            Case ConfigurazioneLanleRix.ENTERPRISE
                testoConfigurazione = "LanleRix Enterprise Edition"

                If ConnettoreOpen_internal.MinimumDBConfigurationIsMandatory Then
                    testoConfigurazione &= " (" & My.Resources.Obbligatoria.ToLower & ")"
                Else
                    testoConfigurazione &= " (" & My.Resources.Consigliata.ToLower & ")"
                End If
        End Select

        LabelMinimumDBVersion.Text = ConnettoreOpen_internal.MinimumDBVersion.ToString
        LabelMinimumDBConfiguration.Text = testoConfigurazione

        ' Blocks until ButtonChiudi closes the form.
        ShowDialog()
    End Sub


    Private Sub GlobalizzaControlli()
        Text = My.Resources.Informazioni_aggiuntive

        LabelDescrizioneManufacturer.Text = My.Resources.Produttore
        LabelDescrizioneManufacturerSite.Text = My.Resources.Sito
        LabelDescrizioneMinimumDBVersion.Text = My.Resources.Versione_minima_richiesta
        LabelDescrizioneMinimumDBConfiguration.Text = My.Resources.Configurazione_minima_richiesta
        ButtonChiudi.Text = My.Resources.Chiudi
    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Close()
    End Sub

    Private Sub LinkLabelManufacturerSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelManufacturerSite.LinkClicked
        ' Opens ManufacturerSite, not the displayed ManufacturerSiteShowAs text, so the link
        ' caption and the target can differ.
        Process.Start(ConnettoreOpen_internal.ManufacturerSite)
    End Sub
End Class
